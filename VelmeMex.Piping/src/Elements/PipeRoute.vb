' Defines the abstract base for a pipe route: a named set of connection pipes that share one pipe
' model, sizing limits and hydraulic results. The route keeps no list of its pipes. GetPipes scans
' Building.Elements for pipes whose PipeRoute points back to this object, so length, fittings,
' accessories, ports, tags and fluid are all worked out again from the building on each read.
' Stored values live in typed property holders and ObjectReference fields, and the setters of
' sizing inputs call the overridable Calculate, which is empty here. Project must be set before
' Building, GetPipes or any unit text is used, and both full constructors set it first.
Option Explicit On ' use variable declarations
Option Strict On  ' allows only safe conversions
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Imaging
Imports VelmeMex.Models
Imports VelmeMex.Piping.Elements.PipeFitting
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Products
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel.Validations

Namespace Elements

  ''' <summary>
  ''' Pipe Route base Class
  ''' </summary>
  <DebuggerDisplay("{Name} ({MyType}) {FromElement.Name} {ToElement.Name}")>
  Public MustInherit Class PipeRoute
    Implements IHasProductReferences, DataTypes.ISerializable, IValidatableObject, ICountable

    ''' <summary>
    ''' Set to True only by the Model setter, when an existing model is replaced by one with a
    ''' different guid. Nothing in this class sets it back to False.
    ''' </summary>
    Public NeedsResketch As Boolean = False

    ''' <summary>
    ''' Kept as Object and cast on every read of Project. A value stored here that does not
    ''' implement IProjectWithPiping fails with a cast error on read, not on write.
    ''' </summary>
    Protected _Project As Object

    ''' <summary>
    ''' Each new route gets a fresh guid. The public guid setter lets a stored identity replace it.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid()

    ''' <summary>
    ''' Gets GUID
    ''' </summary>
    ''' <returns></returns>
    Public Property guid As Guid Implements DataTypes.ISerializable.guid
      Get
        Return _guid
      End Get
      Set(value As Guid)
        _guid = value
      End Set
    End Property

    ''' <summary>
    ''' Warn : Do not manually set Project
    ''' Project is used from PipingSystem to get model Names on Grid;
    ''' and from BranchKVAccesories to get building Units for using UnitConverter Class
    ''' if PipingSystem Cached for reading building.Units, project must be set there
    ''' </summary>
    ''' <value>
    ''' The project.
    ''' </value>
    Public Property Project As IProjectWithPiping
      Get
        Return CType(_Project, IProjectWithPiping)
      End Get
      Set(value As IProjectWithPiping)
        _Project = value
      End Set
    End Property


    Public ReadOnly Property Building As Building
      Get
        ' Throws when Project is not set. GetPipes, and every member built on it, reaches the
        ' building through here.
        Return Project.Building
      End Get
    End Property

    Public Property Visible3D As Boolean
      Get
        ' A route attached to a riser column follows that column's 3D visibility. The route's own
        ' stored flag is used only when no column is attached, yet the setter always writes the
        ' flag.
        If RiserColumn IsNot Nothing Then Return RiserColumn.Visible3D
        Return _Visible3D.Value
      End Get
      Set(value As Boolean)
        _Visible3D.Value = value
      End Set
    End Property

    ''' <summary>
    ''' Sum of pipe lengths.
    ''' </summary>
    ''' <value>
    ''' The length.
    ''' </value>
    Public Overridable ReadOnly Property Length As Double
      Get
        ' Recomputed from the pipes on each read. The _Length holder is not the source of this
        ' value; FromToText uses it only for its view unit.
        Return GetTotalPipeLength()
      End Get
    End Property

    ''' <summary>
    ''' Loop Element Return Water Flow rate (G) for Loop
    ''' </summary>
    ''' <value>
    ''' The g.
    ''' </value>
    Public Property G As Double
      Get
        ' G reads from one of two separate holders: the user value in manual mode, otherwise the
        ' calculated value. Both values are kept, so leaving manual mode brings back the last
        ' calculated G unchanged.
        Return If(GModeManually, _G_User.Value, _G.Value)
      End Get
      Set(value As Double)
        ' In manual mode a new G triggers Calculate. In automatic mode the value is only stored,
        ' so a calculation that writes its result here does not call Calculate again.
        If GModeManually Then
          _G_User.Value = value
          Calculate()
        Else
          _G.Value = value
        End If
      End Set
    End Property

    Public Property BuildingKindAndCurve As String
      Get
        Return _BuildingKindAndCurve.Value
      End Get
      Set(value As String)
        _BuildingKindAndCurve.Value = value
      End Set
    End Property

    Public Property SumQr As Double
      Get
        ' Falls back to the calculated _G, never the manual value, while no positive ΣQr is
        ' stored. For example, _SumQr 0 and _G 120 read as 120, and _SumQr 80 reads as 80.
        Return If(_SumQr.Value > 0.0, _SumQr.Value, _G.Value)
      End Get
      Set(value As Double)
        _SumQr.Value = value
      End Set
    End Property


    Public Overridable Function IsOrphan() As Boolean
      ' A route is an orphan when no pipe in the building refers to it, whatever the pipe's fluid.
      Return Not GetPipes(PipeRunningFluid.Undefined).Any()
    End Function

    Public Overridable Function IsShortCircuit() As Boolean
      ' Loop and under-floor circuits may start and end on the same element, so they never count
      ' as short circuits. Any other type counts as one when both ends are the same object, which
      ' includes both ends being Nothing.
      Select Case RouteType
        Case RouteTypes.LoopCircuit, RouteTypes.UnderFloorCircuit
          Return False
      End Select
      Return FromElement Is ToElement
    End Function

    Public ReadOnly Property DebugString As String
      Get
        ' The one-line diagnostic calls GetPipes twice (for PipeFluid and PipeNames) and reads
        ' G_loop, so it needs both Project and Building. Only the flow number is formatted with
        ' the invariant culture.
        Return $"{Name} | {PipeFluid} | from {FromElement} to {ToElement} | pipes: {PipeNames} | twin: {TwinName} | G = {G_loop.ToString("N2", System.Globalization.CultureInfo.InvariantCulture)} l/h"
      End Get
    End Property


    Public ReadOnly Property PipeNames As String
      Get
        Return String.Join(", ", GetPipes().Select(Function(p) p.Name))
      End Get
    End Property

    Public ReadOnly Property TwinName As String
      Get
        Return Twin?.Name
      End Get
    End Property

    Public Property Valve_kv_Balanced As Double
      Get
        Return _Valve_kv_Balanced.Value
      End Get
      Set(value As Double)
        _Valve_kv_Balanced.Value = value
      End Set
    End Property

    Public Property Valve_Turns_Balanced As Double
      Get
        Return _Valve_Turns_Balanced.Value
      End Get
      Set(value As Double)
        _Valve_Turns_Balanced.Value = value
      End Set
    End Property

    Public Property Z3_BAL As Double
      Get
        Return _Z3_BAL.Value
      End Get
      Set(value As Double)
        _Z3_BAL.Value = value
      End Set
    End Property

    Public Property PD_BAL As Double
      Get
        Return _PD_BAL.Value
      End Get
      Set(value As Double)
        _PD_BAL.Value = value
      End Set
    End Property

#Region "Cache Storage"

    ''' <summary>
    ''' Name of Pipe Route
    ''' </summary>
    ''' <remarks>Set true if this property is to serialized.</remarks>
    Protected _Name As TString = New TString("", True, "", "", "Cat_General", , "")
    ''' <summary>
    ''' The TString holder persists the value; an empty name is allowed and ToString returns it as
    ''' is.
    ''' </summary>
    Public Property Name As String
      Get
        Return _Name.Value
      End Get
      Set(ByVal value As String)
        _Name.Value = value
      End Set
    End Property

    ''' <summary>
    ''' Pipe Route Type.LoopCircuit / RiserBranch / UnderFloorCircuit / Flexible Air Duct
    ''' </summary>
    ''' <remarks>Set true if this property is to serialized.</remarks>
    Protected _RouteType As TInteger = New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Solution_Parameter, "")
    ''' <summary>
    ''' The stored integer is cast straight to RouteTypes, so the holder's default of 0 reads as
    ''' RiserBranch, the first enum member.
    ''' </summary>
    Public Property RouteType As RouteTypes
      Get
        Return CType(_RouteType.Value, RouteTypes)
      End Get
      Set(ByVal value As RouteTypes)
        _RouteType.Value = value
      End Set
    End Property

    ''' <summary>
    ''' Maximum acceptabe consumer velocity.
    ''' </summary>
    ''' <remarks>Set true if this property is to serialized.</remarks>
    Protected _Vmax As New TDoubleU(1.0, 501, "Vmax", "N2", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_General", SchemaInfo.PropType.Solution_Parameter, False, "")
    Public Property Vmax As Double
      Get
        Return _Vmax.Value
      End Get
      Set(ByVal value As Double)
        _Vmax.Value = value
        ' Vmax, Dmin, Rmax and Sigma all store their value and then call Calculate. The
        ' constructors write these _ fields directly, so building a route triggers no calculation.
        Calculate()
      End Set
    End Property

    ''' <summary>
    ''' Minimum acceptable tube diameter.
    ''' </summary>
    ''' <remarks>Set true if this property is to serialized.</remarks>
    Protected _Dmin As New TDoubleU(15.0, 2001, "d2,min", "N1", 5, Decimal.MaxValue, 0.5, "", "", True, "Cat_General", SchemaInfo.PropType.Solution_Parameter, False, "")
    Public Property Dmin As Double
      Get
        Return _Dmin.Value
      End Get
      Set(ByVal value As Double)
        _Dmin.Value = value
        Calculate()
      End Set
    End Property

    ''' <summary>
    ''' Maximum resistance per meter (Pa/m).
    ''' </summary>
    ''' <remarks>Set true if this property is to serialized.</remarks>
    Protected _Rmax As New TDoubleU(60.0, 601, "rmax", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_General", SchemaInfo.PropType.Solution_Parameter, False, "")
    Public Property Rmax As Double
      Get
        Return _Rmax.Value
      End Get
      Set(ByVal value As Double)
        _Rmax.Value = value
        Calculate()
      End Set
    End Property

    ''' <summary>
    ''' Maximum water temperature; One string with increasing order of maximum temperature?
    ''' </summary>
    ''' <remarks>Set true if this property is to serialized.</remarks>
    Protected _Sigma As New TDoubleU(5.0, 201, "σ", "N1", 0, Decimal.MaxValue, 0.5, "", "", True, "Cat_DesignTemperatures", SchemaInfo.PropType.Solution_Parameter, False, "")
    Public Overridable Property Sigma As Double
      Get
        Return _Sigma.Value
      End Get
      Set(ByVal value As Double)
        _Sigma.Value = value
        Calculate()
      End Set
    End Property

    ''' <summary>
    ''' User can input Pipe Route Water flow rate (G) to produce a certain G (and ultimately KV Balanced) for first Flow Optimization?
    ''' </summary>
    ''' <remarks>Set true if this property is to serialized.</remarks>
    Protected _GModeManually As New TBoolean(False, True, "", "", "Cat_Solution", , "YesNo", "")
    Public Property GModeManually As Boolean
      Get
        Return _GModeManually.Value
      End Get
      Set(ByVal value As Boolean)
        _GModeManually.Value = value
        ' Switching mode recalculates because G then reads from the other holder.
        Calculate()
      End Set
    End Property


    ''' <summary>
    ''' Gets or sets the piping system.
    ''' </summary>
    ''' <value>
    ''' The piping system.
    ''' </value>
    Public Property PipingSystem As PipingSystem
      Get
        Return CType(_PipingSystem.Obj, PipingSystem)
      End Get
      Set(value As PipingSystem)
        ' Attaching a system adopts its pipe model only for user-sized routes. It adopts the
        ' system's table whenever that table differs from the stored one. An auto-sized route
        ' recalculates only when the table actually changed, so assigning the same system again
        ' costs nothing. Assigning Nothing detaches the system but keeps the current model and
        ' table.
        _PipingSystem.Obj = value
        If value IsNot Nothing AndAlso value.PipeModel IsNot Nothing Then
          If ModelSizing = Sizing.ByUser Then
            _Model.Obj = value.PipeModel
          End If
          If value.PipeModel.PipeTable IsNot _ModelTable.Obj Then
            _ModelTable.Obj = value.PipeModel.PipeTable
            If ModelSizing = Sizing.Auto Then Calculate()
          End If
        End If
      End Set
    End Property


    ''' <summary>
    ''' Empty in the base class. Many setters here call it right after storing a new input,
    ''' including the PipingSystem and ModelTable setters, so an override runs in the middle of
    ''' property assignment and must cope with partly set state.
    ''' </summary>
    Public Overridable Sub Calculate()
      'intentionally left blank
    End Sub

    Public ReadOnly Property PipingSystemName As String
      Get
        Return If(PipingSystem?.Name, "")
      End Get
    End Property

    ''' <summary>
    ''' Pipe Model Table
    ''' </summary>
    ''' <value>
    ''' The model table.
    ''' </value>
    Public Property ModelTable As PipeTable
      Get
        ' With a system attached, the getter always answers from the system's pipe model and
        ' ignores the stored _ModelTable. It assumes PipingSystem.PipeModel is set.
        If PipingSystem IsNot Nothing Then
          Return PipingSystem.PipeModel.PipeTable
        End If
        Return CType(_ModelTable.Obj, PipeTable)
      End Get
      Set(value As PipeTable)
        ' Assigning a table resets the model to the table's first entry, or to Nothing when the
        ' table is null or empty. An auto-sized route then recalculates only if a model was found.
        ' While a system is attached, reads still return the system's table, not the value just
        ' set.
        _ModelTable.Obj = value
        If value Is Nothing OrElse value.Models.Count = 0 Then
          _Model.Obj = Nothing
        Else
          _Model.Obj = value.Models(0)
        End If
        If Model IsNot Nothing Then
          If ModelSizing = Sizing.Auto Then Calculate()
        End If
      End Set
    End Property


    Public ReadOnly Property HasTwin As Boolean
      Get
        Return Twin IsNot Nothing
      End Get
    End Property

    ''' <summary>
    ''' Links two routes in both directions. A former twin of either route is not unlinked and still
    ''' refers to the route it had.
    ''' </summary>
    Public Shared Sub MakeTwins(a As PipeRoute, b As PipeRoute)
      a.Twin = b
      b.Twin = a
    End Sub

    ''' <summary>
    ''' Gets or sets the twin PipeRoute.
    ''' If remove the twin by Set Twin to Nothing; first the old twin must be resketched (refance to the PipeRoute.twin by guid)
    ''' </summary>
    ''' <value>
    ''' The twin.
    ''' </value>
    Public Property Twin As PipeRoute
      Get
        Return CType(_Twin.Obj, PipeRoute)
      End Get
      Set(ByVal value As PipeRoute)
        ' One-way assignment: the other route's Twin is left as it was. MakeTwins is the member
        ' that sets both sides.
        _Twin.Obj = value
      End Set
    End Property


    ''' <summary>
    ''' Pipe Route (Pipe) Model: selected in RiserBranch.Size
    ''' </summary>
    ''' <value>
    ''' The model.
    ''' </value>
    Public Property Model As PipeModel
      Get
        Return CType(_Model.Obj, PipeModel)
      End Get
      Set(value As PipeModel)
        ' A resketch is flagged only when an existing model is replaced by one whose guid differs.
        ' A first assignment, clearing to Nothing, or assigning a model with the same guid leaves
        ' NeedsResketch untouched.
        Dim oldModel As PipeModel = CType(_Model.Obj, PipeModel)
        If oldModel IsNot Nothing AndAlso value IsNot Nothing AndAlso value.guid.ToString <> oldModel.guid.ToString Then
          NeedsResketch = True
        End If
        _Model.Obj = value
        ' Keeps the stored table in step with the new model. Unlike the ModelTable setter, it
        ' neither resets the model nor calls Calculate. The comparison uses the ModelTable getter,
        ' so with a system attached it compares against the system's table.
        If value IsNot Nothing AndAlso value.Table IsNot ModelTable Then _ModelTable.Obj = value.Table
      End Set
    End Property

    ''' <summary>
    ''' Get Product References
    ''' </summary>
    Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
      ' Only the pipe model holder is reported as a product reference, wrapped with this route as
      ' its owner.
      Dim list As New List(Of IProductReference)
      list.Add(New ProductReference(Me, Nothing, _Model))
      Return list
    End Function


    Public Property ModelSizing As Sizing
      Get
        Return CType(_ModelSizing.Value, Sizing)
      End Get
      Set(ByVal value As Sizing)
        _ModelSizing.Value = value
        ' Changing the sizing mode recalculates. The PipingSystem and ModelTable setters check
        ' this mode to decide whether to adopt a model and whether to recalculate.
        Calculate()
      End Set
    End Property

    ''' <summary>
    ''' Gets the pipe Route catalogue URL.
    ''' </summary>
    ''' <value>
    ''' The pipe catalogue.
    ''' </value>
    Public ReadOnly Property ModelCatalogue As String
      Get
        ' With no table, the null-conditional comparison yields Nothing, which If treats as False,
        ' so the result is an empty string. Otherwise the target of the first URL is returned.
        Return If(ModelTable?.Urls.Count > 0, ModelTable.Urls(0).Target, "")
      End Get
    End Property

    ''' <summary>
    ''' Gets the manufacturer name of the Pipe Route.
    ''' </summary>
    ''' <value>
    ''' The manufacturer.
    ''' </value>
    Public ReadOnly Property ModelManufacturer() As String
      Get
        ' Empty text when no model is set.
        Return If(Model?.Table.ManufacturerName, "")
      End Get
    End Property

    Public ReadOnly Property PipeFluid As PipeRunningFluid
      Get
        ' The fluid of the whole route is taken from the first pipe found in Building.Elements
        ' order. A route whose pipes carry different fluids reports only that first pipe's fluid.
        Dim pipes As ExtendedList(Of ConnectionPipe) = GetPipes()
        If Not pipes.Any Then Return PipeRunningFluid.Undefined
        Return pipes.FirstItem.PipeFluid
      End Get
    End Property

    Public Shared Function GetGridVisibleProperties() As List(Of String)
      ' Keep this list and GetGridGroupProperties in step. The four groups there hold exactly
      ' these names, in the same order. Entries such as Model.Name and ModelTable.Name are nested
      ' property paths.
      Return New List(Of String) From {"Name", "Node1Name", "Node2Name", "Length",
                                       "ModelTable.Name", "Model.Name", "ModelSizing",
                                       "GModeManually", "BuildingKindAndCurve", "SumQR", "G", "Simultaneity",
                                       "Dmin", "V", "Vmax", "R", "Rmax",
                                       "Fittings_Zeta", "Extra_Zeta", "Extra_kv", "TubeR", "Z1", "Z2", "Z3_FO",
                                       "PD_FO"}
    End Function

    Public Shared Function GetGridGroupProperties() As List(Of Triple(Of String, String(), Color))
      ' Each Triple holds a group key, the property names of that group and a background color.
      ' The colors alternate between Azure and AntiqueWhite.
      Dim l As New List(Of Triple(Of String, String(), Color))
      l.Add(New Triple(Of String, String(), Color)("GroupBasicData", New String() {"Name", "Node1Name", "Node2Name", "Length",
                                       "ModelTable.Name", "Model.Name", "ModelSizing"}, Color.Azure))
      l.Add(New Triple(Of String, String(), Color)("GroupHydraulicSolution", New String() {"GModeManually", "BuildingKindAndCurve", "SumQR",
                                            "G", "Simultaneity", "Dmin", "V", "Vmax", "R", "Rmax"}, Color.AntiqueWhite))
      l.Add(New Triple(Of String, String(), Color)("GroupLocalResistances", New String() {"Fittings_Zeta", "Extra_Zeta", "Extra_kv"}, Color.Azure))
      l.Add(New Triple(Of String, String(), Color)("GroupPressureDrop", New String() {"TubeR", "Z1", "Z2", "Z3_FO", "PD_FO"}, Color.AntiqueWhite))
      Return l
    End Function

    Public Property FromElement As Element
      Get
        Return CType(_FromElement.Obj, Element)
      End Get
      Set(ByVal value As Element)
        _FromElement.Obj = CType(value, Element)
      End Set
    End Property

    ''' <summary>
    ''' The base returns Nothing. The first constructor calls this with the new pipes to set
    ''' FromElement, so an override runs before the derived class's own field initializers and
    ''' constructor body.
    ''' </summary>
    Public Overridable Function GetFromElement(Optional pipes As IList(Of ConnectionPipe) = Nothing) As Element
      Return Nothing
    End Function

    Public Property ToElement As Element
      Get
        Return CType(_ToElement.Obj, Element)
      End Get
      Set(ByVal value As Element)
        _ToElement.Obj = CType(value, Element)
      End Set
    End Property

    ''' <summary>True when the route's start is joined to an element.</summary>
    Public ReadOnly Property IsFromElementLoaded As Boolean
      Get
        Return FromElement IsNot Nothing
      End Get
    End Property

    ''' <summary>True when the route's start is joined to no element.</summary>
    Public ReadOnly Property IsFromElementUnloaded As Boolean
      Get
        Return FromElement Is Nothing
      End Get
    End Property

    ''' <summary>True when the route's end is joined to an element.</summary>
    Public ReadOnly Property IsToElementLoaded As Boolean
      Get
        Return ToElement IsNot Nothing
      End Get
    End Property

    ''' <summary>True when the route's end is joined to no element.</summary>
    Public ReadOnly Property IsToElementUnloaded As Boolean
      Get
        Return ToElement Is Nothing
      End Get
    End Property

    ''' <summary>
    ''' Counterpart of GetFromElement for the end of the route. It is called by the same constructor
    ''' right after it and is subject to the same early-call rule.
    ''' </summary>
    Public Overridable Function GetToElement(Optional pipes As IList(Of ConnectionPipe) = Nothing) As Element
      Return Nothing
    End Function

    Public Overridable ReadOnly Property FromConnectionPort As ConnectionPort
      Get
        ' Riser branches search their supply pipes; every other type searches its mix pipes. The
        ' first pipe that starts at an element and does not start at an elbow fitting supplies the
        ' port. The result is Nothing when no pipe qualifies, and the order follows
        ' Building.Elements.
        Dim route_pipes As ExtendedList(Of ConnectionPipe)
        If RouteType = RouteTypes.RiserBranch Then
          route_pipes = GetPipes(PipeRunningFluid.HeatingWaterSupply)
        Else
          route_pipes = GetPipes(PipeRunningFluid.HeatingWaterMix)
        End If
        For Each p As ConnectionPipe In route_pipes
          If p.FromElement Is Nothing Then Continue For
          If p.FromFitting IsNot Nothing AndAlso p.FromFitting.Type = FittingType.Elbow Then Continue For
          Return p.FromConnectionPort
        Next
        Return Nothing
      End Get
    End Property

    Public Overridable ReadOnly Property ToConnectionPort As ConnectionPort
      Get
        Dim route_pipes As ExtendedList(Of ConnectionPipe)
        If RouteType = RouteTypes.RiserBranch Then
          route_pipes = GetPipes(PipeRunningFluid.HeatingWaterSupply)
        Else
          route_pipes = GetPipes(PipeRunningFluid.HeatingWaterMix)
        End If
        ' Mirror of FromConnectionPort, using the pipe ends: pipes ending at no element or at an
        ' elbow are skipped.
        For Each p As ConnectionPipe In route_pipes
          If p.ToElement Is Nothing Then Continue For
          If p.ToFitting IsNot Nothing AndAlso p.ToFitting.Type = FittingType.Elbow Then Continue For
          Return p.ToConnectionPort
        Next
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property FromIPipeConnectable As IPipeConnectableElement
      Get
        ' CType throws when the element exists but does not implement IPipeConnectableElement.
        ' Nothing passes through as Nothing.
        Return CType(FromElement, IPipeConnectableElement)
      End Get
    End Property

    Public ReadOnly Property ToIPipeConnectable As IPipeConnectableElement
      Get
        Return CType(ToElement, IPipeConnectableElement)
      End Get
    End Property

    Public Overridable ReadOnly Property NextPipeRoutes As ExtendedList(Of PipeRoute)
      Get
        Dim l As New ExtendedList(Of PipeRoute)
        ' Lists every other route attached to the end fitting, whatever its flow direction. The
        ' list is empty when the end is not a fitting.
        If TypeOf ToElement Is PipeFitting Then
          For Each r As PipeRoute In CType(ToElement, PipeFitting).ConnectedPipeRoutes
            If r IsNot Me Then l.Add(r)
          Next
        End If
        Return l
      End Get
    End Property

    Public Overridable ReadOnly Property PreviousPipeRoutes As ExtendedList(Of PipeRoute)
      Get
        Dim l As New ExtendedList(Of PipeRoute)
        ' Same as NextPipeRoutes, but for the fitting at the start of this route.
        If TypeOf FromElement Is PipeFitting Then
          For Each r As PipeRoute In CType(FromElement, PipeFitting).ConnectedPipeRoutes
            If r IsNot Me Then l.Add(r)
          Next
        End If
        Return l
      End Get
    End Property

    Public Overridable ReadOnly Property PreviousFlowPipeRoute As PipeRoute
      Get
        ' Among the routes at the start fitting, returns the first whose end is that same fitting,
        ' which is a route flowing into this one. The result is Nothing when the start is not a
        ' fitting or no route ends there.
        If TypeOf FromElement Is PipeFitting Then
          For Each r As PipeRoute In CType(FromElement, PipeFitting).ConnectedPipeRoutes
            If r IsNot Me Then
              If r.ToElement Is FromElement Then Return r
            End If
          Next
        End If
        Return Nothing
      End Get
    End Property

    Public Overridable ReadOnly Property Node1Name As String
      Get
        Dim sNode1 As String = "-"
        ' Shows "-" when there is no element. A fitting is shown through its ToString instead of
        ' its Name.
        Dim Node1 = FromElement
        If Node1 IsNot Nothing Then
          sNode1 = Node1.Name
          If TypeOf Node1 Is PipeFitting Then
            sNode1 = Node1.ToString
          End If
        End If
        Return sNode1
      End Get
    End Property

    Public Overridable ReadOnly Property Node2Name As String
      Get
        Dim sNode2 As String = "-"
        Dim Node2 = ToElement
        If Node2 IsNot Nothing Then
          sNode2 = Node2.Name
          If TypeOf Node2 Is PipeFitting Then
            sNode2 = Node2.ToString
          End If
        End If
        Return sNode2
      End Get
    End Property

    Public ReadOnly Property FromToText As String
      Get
        Dim s As String
        ' Only circuits whose two ports were both found add the port names. For example, Node1Name
        ' "Rad1" with port "P1" and Node2Name "Rad1" with port "P2" give "Rad1.P1 / Rad1.P2 /
        ' L=12.50" followed by the unit label. Each port property rescans the pipes.
        If RouteType = RouteTypes.LoopCircuit Or RouteType = RouteTypes.UnderFloorCircuit Then
          If FromConnectionPort IsNot Nothing AndAlso ToConnectionPort IsNot Nothing Then
            s = $"{Node1Name}.{FromConnectionPort.Name} / {Node2Name}.{ToConnectionPort.Name}"
          Else
            s = $"{Node1Name} / {Node2Name}"
          End If
        Else
          s = $"{Node1Name} / {Node2Name}"
        End If
        ' The length is formatted with the current culture's N2 and labeled with the view unit
        ' held by _Length, not with a project unit.
        Return $"{s} / L={Length:N2} {UnitConverter.GetUnitDescription(_Length.ViewUnit, False)}"
      End Get
    End Property

    Public Function GetReverseChanges() As System.Collections.Generic.List(Of Undo.UndoableChange)
      Dim l = New List(Of Undo.UndoableChange)
      ' Gathers the reverse changes of each of the route's pipes, in GetPipes order. The route's
      ' own property values contribute none.
      For Each p In GetPipes()
        l.AddRange(p.GetReverseChanges())
      Next
      Return l
    End Function

    Public Property RiserColumn As RiserColumn
      Get
        If _RiserColumn Is Nothing Then Return Nothing
        Return CType(_RiserColumn.Obj, RiserColumn)
      End Get
      Set(value As RiserColumn)
        _RiserColumn.Obj = value
      End Set
    End Property


#End Region
#Region "On Demand Calculated"

    Public Function GetPipes(Optional ByVal pipeFluid As PipeRunningFluid = PipeRunningFluid.Undefined) As ExtendedList(Of ConnectionPipe)
      ' Only instances of classes derived from ConnectionPipe match, because IsSubclassOf is false
      ' for an element whose exact type is ConnectionPipe. Every call scans all building elements
      ' and returns a new list, so editing the result does not touch the building.
      Dim l As IEnumerable(Of ConnectionPipe) = Building.Elements.Where(Function(e) e.GetType.IsSubclassOf(GetType(ConnectionPipe))).
                                                 Cast(Of ConnectionPipe)().
                                                 Where(Function(cp) cp.PipeRoute Is Me)
      ' Undefined and All (every fluid) take the pipes of any fluid.
      If pipeFluid <> PipeRunningFluid.Undefined AndAlso pipeFluid <> PipeRunningFluid.All Then
        l = l.Where(Function(cp) cp.PipeFluid = pipeFluid)
      End If
      Return New ExtendedList(Of ConnectionPipe)(l.ToList)
    End Function

    Public ReadOnly Property Fittings(Optional includeJunctions As Boolean = False) As ExtendedList(Of PipeFitting)
      Get
        Dim l As New ExtendedList(Of PipeFitting)
        ' Collects the fittings at both ends of each pipe. Junctions are skipped unless
        ' includeJunctions is True. The Contains check keeps each fitting once, so an elbow shared
        ' by two pipes appears only once.
        For Each p In GetPipes()
          If p.FromFitting IsNot Nothing AndAlso (includeJunctions OrElse Not p.FromFitting.IsJunction) AndAlso
             Not l.Contains(p.FromFitting) Then l.Add(p.FromFitting)
          If p.ToFitting IsNot Nothing AndAlso (includeJunctions OrElse Not p.ToFitting.IsJunction) AndAlso
             Not l.Contains(p.ToFitting) Then l.Add(p.ToFitting)
        Next
        Return l
      End Get
    End Property


    ''' <summary>
    ''' The junction fittings of the route: the fittings where it joins other routes.
    ''' </summary>
    Public ReadOnly Property Joints As List(Of PipeFitting)
      Get
        ' Gives the same junction set as Junctions, but as a List, built by filtering
        ' Fittings(True).
        Return Fittings(True).Where(Function(f) f.IsJunction).ToList
      End Get
    End Property

    ''' <summary>
    ''' Get all accessories of pipe route as <see cref="All"/> list
    ''' </summary>
    Public ReadOnly Property AllAccessories As ExtendedList(Of PipeAccessory)
      Get
        Dim l As New ExtendedList(Of PipeAccessory)
        ' Accessories come from three sources. The first two are the pipe links of the start and
        ' end elements, used only when those elements carry accessories and only for links to this
        ' route's pipes. The third is each pipe's inlet and outlet accessories. No duplicate check
        ' is made across the three sources, and GetPipes is rescanned for every link tested.
        If TypeOf FromIPipeConnectable Is IPipeConnectableWithAccessories Then
          l.AddRange((From pl In FromIPipeConnectable.PipeLinks
                      Where GetPipes().Contains(pl.Pipe) AndAlso pl.Accessories IsNot Nothing).SelectMany(Function(pl) pl.Accessories))
        End If
        If TypeOf ToIPipeConnectable Is IPipeConnectableWithAccessories Then
          l.AddRange((From pl In ToIPipeConnectable.PipeLinks
                      Where GetPipes().Contains(pl.Pipe) AndAlso pl.Accessories IsNot Nothing).SelectMany(Function(pl) pl.Accessories))
        End If
        l.AddRange(GetPipes().SelectMany(Function(p) p.InletAccessories.Concat(p.OutletAccessories)))
        Return l
      End Get
    End Property


    Public ReadOnly Property BranchKVAccessories() As ExtendedList(Of PipeAccessory)
      Get
        Dim l As ExtendedList(Of PipeAccessory) = AllAccessories
        ' Keeps accessories that have both a table and a model, minus balancing valves and pipe or
        ' compression fittings. ValvesPressureDrop sums these. The sort key is empty, in ascending
        ' order.
        Return l.GetItems(Function(item) item.Table IsNot Nothing AndAlso item.Model IsNot Nothing AndAlso
                          item.Table.Function <> PipeAccessoryTable.PrimaryFunction.StaticBalancingValve AndAlso
                          item.Table.Function <> PipeAccessoryTable.PrimaryFunction.DynamicBalancingValve AndAlso
                          item.Table.Function <> PipeAccessoryTable.PrimaryFunction.PipeFittings AndAlso
                          item.Table.Function <> PipeAccessoryTable.PrimaryFunction.CompressionFittings_Cu_St_pipes AndAlso
                          item.Table.Function <> PipeAccessoryTable.PrimaryFunction.CompressionFittings_PEX_pipes AndAlso
                          item.Table.Function <> PipeAccessoryTable.PrimaryFunction.CompressionFittings_ALUPEX_pipes,
                          "", System.ComponentModel.ListSortDirection.Ascending)
      End Get
    End Property

    ''' <summary>
    ''' Gets the valves pressure drop.
    ''' </summary>
    ''' <value>
    ''' The valves pressure drop.
    ''' </value>
    Public ReadOnly Property ValvesPressureDrop() As Double
      Get
        Dim Valves_PD As Double = 0.0
        Dim Valve_PD As Double = 0.0
        ' G is converted from the project flow unit into unit code 405 before the lookups. Each
        ' selected accessory's drop is found in its model's kv table at that single route flow.
        ' The drops are summed and then converted from code 702 into the project pressure-drop
        ' unit. For example, drops of 3 and 2 give 5 before that final conversion.
        Dim QsLoop_M3h As Double = UnitConverter.Convert(G, Project.Units.Unit_WaterFlowRate, 405)
        For Each b In BranchKVAccessories
          Valve_PD = ValveKVs.FindValve_PD_kPa(b.Model.ValveKVs.KVs, QsLoop_M3h)
          Valves_PD += Valve_PD
        Next
        Return UnitConverter.Convert(Valves_PD, 702, Project.Units.Unit_WaterPressureDrop)
      End Get
    End Property

    Public ReadOnly Property BallValves() As ExtendedList(Of PipeAccessory)
      Get
        Dim l As New ExtendedList(Of PipeAccessory)
        ' Returns every distinct inlet and outlet accessory of the route's pipes, of any kind. The
        ' only filter is the Contains check against repeats.
        For Each p As ConnectionPipe In GetPipes()
          For Each acc In p.InletAccessories
            If l.Contains(acc) Then Continue For
            l.Add(acc)
          Next
          For Each acc In p.OutletAccessories
            If l.Contains(acc) Then Continue For
            l.Add(acc)
          Next
        Next
        Return l
      End Get
    End Property


    Public ReadOnly Property Junctions As ExtendedList(Of PipeFitting)
      Get
        Dim l As New ExtendedList(Of PipeFitting)
        ' Holds the same fittings as Joints, built directly with per-pipe Contains checks, in the
        ' order first met.
        For Each p In GetPipes()
          If p.FromFitting IsNot Nothing AndAlso p.FromFitting.IsJunction AndAlso Not l.Contains(p.FromFitting) Then l.Add(p.FromFitting)
          If p.ToFitting IsNot Nothing AndAlso p.ToFitting.IsJunction AndAlso Not l.Contains(p.ToFitting) Then l.Add(p.ToFitting)
        Next
        Return l
      End Get
    End Property

    Public ReadOnly Property LoopElements As ExtendedList(Of IPipeConnectableElement)
      Get
        Dim l As New ExtendedList(Of IPipeConnectableElement)
        ' Riser branches always give an empty list, and so does a route with no start element.
        If RouteType = RouteTypes.RiserBranch Then Return l
        Dim startElement As IPipeConnectableElement = FromIPipeConnectable
        If startElement Is Nothing Then Return l
        ' The walk starts at the start element and follows, at each element, the first outgoing
        ' pipe that belongs to this route. It records loop emitters in flow order. It stops when
        ' no such pipe exists, when it returns to the start, or when an element repeats, so a
        ' closed loop cannot cycle forever. The start element itself is never recorded.
        Dim outgoing = startElement.GetOutgoingPipes.FirstOrDefault(Function(item) item.PipeRoute Is Me)
        If outgoing IsNot Nothing Then
          Dim e As IPipeConnectableElement = outgoing.ToIPipeConnectable
          Do Until e Is Nothing OrElse e Is startElement OrElse l.Contains(e)
            If e.GetHydronicNodeType(PipeRunningFluid.Undefined) = HydronicNodeTypes.LoopEmitter Then
              l.Add(e)
            End If
            outgoing = e.GetOutgoingPipes.FirstOrDefault(Function(item) item.PipeRoute Is Me)
            e = If(outgoing Is Nothing, Nothing, outgoing.ToIPipeConnectable)
          Loop
        End If
        Return l
      End Get
    End Property

    Public Overridable ReadOnly Property Floor As Floor
      Get
        Dim pipes = GetPipes()
        ' Taken from the first pipe found; the floors of other pipes are not checked.
        If pipes.Count > 0 Then Return pipes(0).Floor
        Return Nothing
      End Get
    End Property

#End Region
#Region "Visual"

    Public Overrides Function ToString() As String
      Return Name
    End Function

    Public ReadOnly Property IsAnyPipeTagVisible As Boolean
      Get
        Return GetPipes.Where(Function(p) p.TagTextVisible).Any
      End Get
    End Property

    Public ReadOnly Property TagPoint() As Geometry.Point
      Get
        ' These tag properties all read from the first pipe whose tag is visible. When none is
        ' visible they fall back to Point.Zero, 0.0 or empty text.
        Dim pipe = GetPipes.Where(Function(p) p.TagTextVisible).FirstOrDefault
        If pipe IsNot Nothing Then Return pipe.TagPoint
        Return Geometry.Point.Zero
      End Get
    End Property

    Public ReadOnly Property TagTextHeight() As Double
      Get
        Dim pipe = GetPipes.Where(Function(p) p.TagTextVisible).FirstOrDefault
        Return If(pipe IsNot Nothing, pipe.TagTextHeight, 0.0)
      End Get
    End Property

    Public ReadOnly Property TagTextAngleDeg() As Double
      Get
        Dim pipe = GetPipes.Where(Function(p) p.TagTextVisible).FirstOrDefault
        Return If(pipe IsNot Nothing, pipe.TagTextAngleDeg, 0.0)
      End Get
    End Property

    Public ReadOnly Property TagText() As String
      Get
        Dim pipe = GetPipes.Where(Function(p) p.TagTextVisible).FirstOrDefault
        Return If(pipe IsNot Nothing, pipe.TagText, "")
      End Get
    End Property

#End Region
#Region "TA TXTs - G+DP+Velocity+PD"

    Public Overridable ReadOnly Property GplusPDtext(Optional Delimiter As String = " , ") As String
      Get
        ' Joins four parts with Delimiter: minimum diameter, flow, velocity and pressure drop.
        ' With the default, this gives "d2,min=15.0 <unit> , G=… , V=… , ΔpTA=…". Dmin is labeled
        ' with the project dimension unit.
        Dim un_d = UnitConverter.GetUnitDescription(Project.Units.Unit_Dimensions, False)
        Dim txt_d2min = $"d2,min={Dmin:N1} {un_d}"
        Dim s As String = txt_d2min & String.Format("{0}{1}", Delimiter, GText)
        s &= String.Format("{0}{1}", Delimiter, VText)
        Return s & String.Format("{0}{1}", Delimiter, PDText)
      End Get
    End Property

    Public ReadOnly Property GText As String
      Get
        Dim txt_f As String = ""
        Dim un_f = UnitConverter.GetUnitDescription(Project.Units.Unit_WaterFlowRate, False)
        Dim un_f_track = UnitConverter.GetUnitDescription(Project.Units.Unit_CircuitWaterFlowRate, False)
        ' Circuits show the flow converted into the circuit flow unit through G_loop. Other routes
        ' show G in the project flow unit, labeled Qs in the gas application and G otherwise.
        Select Case RouteType
          Case RouteTypes.LoopCircuit, RouteTypes.UnderFloorCircuit
            txt_f = $"G={G_loop:N2} {un_f_track}"
          Case Else
            txt_f = If(Project.ApplicationID = Applications.IDs.Hydronic_Piping_Gas,
                       $"Qs={G:N2} {un_f}",
                       $"G={G:N2} {un_f}")
        End Select
        Return txt_f
      End Get
    End Property

    Public ReadOnly Property PDText As String
      Get
        ' PD_FO is the stored before-balancing total. This text only formats it in the project
        ' pressure-drop unit.
        Return $"ΔpTA={PD_FO:N2} {UnitConverter.GetUnitDescription(Project.Units.Unit_WaterPressureDrop, False)}"
      End Get
    End Property

    Public ReadOnly Property SumQrText As String
      Get
        Return $"ΣQr={SumQr:N2} {UnitConverter.GetUnitDescription(Project.Units.Unit_WaterFlowRate, False)}"
      End Get
    End Property

    Public ReadOnly Property QsText As String
      Get
        Return $"Qs={G:N2} {UnitConverter.GetUnitDescription(Project.Units.Unit_WaterFlowRate, False)}"
      End Get
    End Property

    Public ReadOnly Property VText As String
      Get
        Return $"V={V:N2} {UnitConverter.GetUnitDescription(Project.Units.Unit_Velocity, False)}"
      End Get
    End Property

    Public ReadOnly Property PDbalText As String
      Get
        Return $"Δp,bal={PD_BAL:N2} {UnitConverter.GetUnitDescription(Project.Units.Unit_WaterPressureDrop, False)}"
      End Get
    End Property

    Public ReadOnly Property Valve_TurnsText As String
      Get
        Return $"N={Valve_Turns_Balanced:N2} turns"
      End Get
    End Property

#End Region

    Public Sub SizeAccessories()
      ' Flexible air duct routes are skipped entirely.
      If RouteType = RouteTypes.FlexibleAirDuct Then Return
      For Each p In GetPipes()
        ' Each pipe sizes its own accessories first. Then the links to that pipe at the start
        ' element are sized, or, only when the start carries no accessories, those at the end
        ' element. Both use Model.Port1, so a model must be set whenever a pipe joins an element
        ' that carries accessories.
        p.SizeAccessories()
        If p.FromIPipeConnectableWithAccessories IsNot Nothing Then
          For Each l As PipeLink In p.FromIPipeConnectableWithAccessories.PipeLinks
            If l.Pipe Is p Then l.Accessories.SizeAccessories(Model.Port1, True)
          Next
        ElseIf p.ToIPipeConnectableWithAccessories IsNot Nothing Then
          For Each l As PipeLink In p.ToIPipeConnectableWithAccessories.PipeLinks
            If l.Pipe Is p Then l.Accessories.SizeAccessories(Model.Port1, True)
          Next
        Else
          p.SizeAccessories()
        End If
      Next
    End Sub

    Public Sub SizeFittingsAndEdgeAapters()
      Dim allPipes As ExtendedList(Of ConnectionPipe) = GetPipes()
      ' Resizes each distinct fitting that touches the route once. The reducer and adapter pass
      ' then runs on the resized fittings, reusing the same pipe list so the building is not
      ' scanned again.
      Dim allFittings As List(Of PipeFitting) = (From f In allPipes.SelectMany(Function(p) p.GetFittings())
                                                   Where f IsNot Nothing).Distinct.ToList
      allFittings.ForEach(Sub(f) f.Resize())

      ToggleReducers(allPipes)
    End Sub

    Private Sub ToggleReducers(Optional ByVal pipes As IList(Of ConnectionPipe) = Nothing)
      If pipes Is Nothing Then pipes = GetPipes()
      ' For each pipe, both end fittings toggle their reducers. The adapters on that pipe's link
      ' are then rebuilt by removing the old ones before adding new ones, so repeated runs do not
      ' stack adapters. End elements that carry accessories get the same rebuild without the
      ' reducer step. A fitting shared by two pipes is handled once per pipe.
      For Each pipe In pipes
        For Each f In New PipeFitting() {pipe.FromFitting, pipe.ToFitting}
          If f Is Nothing Then Continue For
          f.ToggleReducers()
          Dim l = f.PipeLinks.GetLinkByPipe(pipe)
          If l Is Nothing Then Continue For
          l.RemovePreviousAdapters()
          l.AutoAddAdapters()
        Next
        For Each f In New IPipeConnectableWithAccessories() {pipe.FromIPipeConnectableWithAccessories, pipe.ToIPipeConnectableWithAccessories}
          If f Is Nothing Then Continue For
          Dim l = f.PipeLinks.GetLinkByPipe(pipe)
          If l Is Nothing Then Continue For
          l.RemovePreviousAdapters()
          l.AutoAddAdapters()
        Next
      Next
    End Sub

    Public ReadOnly Property R() As Double
      Get
        Return _R.Value
      End Get
    End Property

    Public ReadOnly Property d2() As Double
      Get
        ' Falls back to 14.0 when no model is set.
        Return If(Model?.D2, 14.0)
      End Get
    End Property

    Public ReadOnly Property G_loop() As Double
      Get
        Dim G_val = G
        ' Converts G from the project flow unit into the circuit flow unit. Because it reads G, it
        ' reflects the user value in manual mode.
        Dim G_loop_val = UnitConverter.ChangeWaterFlowRateToCircuitWaterFlowRate(G_val, Project.Units.Unit_WaterFlowRate, Project.Units.Unit_CircuitWaterFlowRate)
        Return G_loop_val
      End Get
    End Property


    Public ReadOnly Property V() As Double
      Get
        Return _V.Value
      End Get
    End Property

    Public ReadOnly Property Q() As Double
      Get
        Return _Q.Value
      End Get
    End Property

    Public Property Extra_zeta() As Double
      Get
        Return _Extra_zeta.Value
      End Get
      Set(ByVal value As Double)
        _Extra_zeta.Value = value
        ' Extra zeta and extra kv are solution inputs, so changing either recalculates, as the
        ' sizing limits do.
        Calculate()
      End Set
    End Property

    Public Property Extra_kv() As Double
      Get
        Return _Extra_kv.Value
      End Get
      Set(ByVal value As Double)
        _Extra_kv.Value = value
        Calculate()
      End Set
    End Property

    ''' <summary>
    ''' Πoλα = Σζ - sum of zeta (local resistance coefficient) of all pipe fittings and accessories,
    ''' installed on the considered pipe route and joined directly or with short tube to it.
    ''' </summary>
    Public ReadOnly Property Fittings_zeta() As Double
      Get
        Dim Fittings_Zeta0 = 0.0
        ' Sums Zeta over every route fitting, junctions included, with each fitting counted once.
        ' For example, two elbows of 0.5 and a tee of 1.3 give 2.3.
        For Each f In Fittings(True)
          Fittings_Zeta0 += f.Zeta
        Next
        Return Fittings_Zeta0
      End Get
    End Property

    Public ReadOnly Property Z1() As Double
      Get
        Return _Z1.Value
      End Get
    End Property

    Public ReadOnly Property TubeR() As Double
      Get
        Return _TubeR.Value
      End Get
    End Property

    Public ReadOnly Property Z3_FO() As Double
      Get
        Return _Z3_FO.Value
      End Get
    End Property

    Public Property Valve_kv_FO() As Double
      Get
        Return _Valve_kv_FO.Value
      End Get
      Set(ByVal value As Double)
        _Valve_kv_FO.Value = value
      End Set
    End Property

    Public Property Z2() As Double
      Get
        Return _Z2.Value
      End Get
      Set(ByVal value As Double)
      End Set
    End Property

    Public ReadOnly Property PD_FO() As Double
      Get
        Return _PD_FO.Value
      End Get
    End Property

    Public Function GetTotalPipeLength() As Double
      Dim L_loop = 0.0
      ' Plain sum of the pipes' Length values; an orphan route gives 0.
      For Each p In GetPipes()
        L_loop += p.Length
      Next
      Return L_loop
    End Function

    ''' <summary>
    ''' Return f
    ''' To get Σ(Qr*f) for d2,op and V,fo change directly Pipe Route.SumQr property
    ''' </summary>
    Public Property Simultaneity() As Double
      Get
        ' f = G / ΣQr, where the SumQr getter falls back to the calculated G. G 90 with ΣQr 120
        ' gives 0.75, and ΣQr 0 gives 1.0. With no ΣQr stored and automatic mode, the fallback
        ' makes f equal 1. In manual mode it becomes the user G divided by the calculated G.
        Return If(SumQr > 0.0, G / SumQr, 1.0)
      End Get
      Set(ByVal value As Double)
      End Set
    End Property

    ''' <summary>
    ''' Empty in the base class; derived routes supply the body.
    ''' </summary>
    Public Overridable Sub SizeModelAndSolveHydraulics()
      'intentionally left blank
    End Sub

    Public Overridable ReadOnly Property HeatEmittersCount As Integer

    Public Function GetQuantityEstimationItems() As List(Of Item) Implements ICountable.GetQuantityEstimationItems
      Dim l As New List(Of Item)
      ' Reports the route as a single line for its model, with the summed route length in the
      ' building's length unit. A route without a model reports nothing. A new image cache is
      ' created on each call.
      Dim cache As New Cache(Cache.CachingModes.InMemoryAndHard)
      If Model IsNot Nothing Then
        l.Add(New Item(Model, cache.GetCachedImage(Model.Table.Image),
                         Name, Model.Table.Name, Model.Name, Length, Project.Building.LengthUnit, 0, Model.CatalogueNo))
      End If
      Return l
    End Function

    Public Function Validate() As Validations.ValidationResultGroup Implements Validations.IValidatableObject.Validate
      ' Two rules: V must not exceed Vmax, and R must not exceed Rmax. A value equal to its limit
      ' passes.
      Return New Validations.ValidationResultGroup(Me).With(
        ValidationResult.Validation("V").FailWhen(Function() V > Vmax).WithFailMessage("V > Vmax").NotifyOnPass,
        ValidationResult.Validation("R").FailWhen(Function() R > Rmax).WithFailMessage("R > Rmax").NotifyOnPass
        )
    End Function

    Public Shared Sub TestingPipeRoutes(proj As IProjectWithPiping)
      Dim supplyPipes As New ExtendedList(Of ConnectionPipe)
      Dim returnPipes As New ExtendedList(Of ConnectionPipe)
      Dim mixPipes As New ExtendedList(Of ConnectionPipe)
      Dim undefinedPipes As New ExtendedList(Of ConnectionPipe)
      ' Sorts the building's connection pipes into four local lists by fluid. Fluids other than
      ' these four are passed over.
      For Each e As Element In proj.Building.Elements
        If Not TypeOf e Is ConnectionPipe Then Continue For
        Dim pipe As ConnectionPipe = CType(e, ConnectionPipe)
        Select Case pipe.PipeFluid
          Case PipeRunningFluid.HeatingWaterSupply
            supplyPipes.Add(pipe)
          Case PipeRunningFluid.HeatingWaterReturn
            returnPipes.Add(pipe)
          Case PipeRunningFluid.HeatingWaterMix
            mixPipes.Add(pipe)
          Case PipeRunningFluid.Undefined
            undefinedPipes.Add(pipe)
        End Select
      Next
    End Sub

    Public ReadOnly Property CirculatorPumps As ExtendedList(Of Pump)
      Get
        Dim l As New ExtendedList(Of Pump)
        ' Distinct pumps found at either end of any route pipe, in the order first met.
        For Each p In GetPipes()
          If p.FromElement IsNot Nothing AndAlso TypeOf p.FromElement Is Pump AndAlso Not l.Contains(CType(p.FromElement, Pump)) Then l.Add(CType(p.FromElement, Pump))
          If p.ToElement IsNot Nothing AndAlso TypeOf p.ToElement Is Pump AndAlso Not l.Contains(CType(p.ToElement, Pump)) Then l.Add(CType(p.ToElement, Pump))
        Next
        Return l
      End Get
    End Property

    Public ReadOnly Property ValidFromAndToElements As Boolean
      Get
        ' Only an under-floor circuit may have neither end. Every other case needs both ends, so a
        ' route with just one end is never valid, even an under-floor circuit.
        If FromElement Is Nothing AndAlso ToElement Is Nothing Then Return RouteType = RouteTypes.UnderFloorCircuit
        Return FromElement IsNot Nothing AndAlso ToElement IsNot Nothing
      End Get
    End Property

    ''' <summary>
    ''' One_Pipe_Circuit and HeatingWarmWater share LoopCircuit's value, so comparing RouteType with
    ''' any of the three matches the same routes.
    ''' </summary>
    Public Enum RouteTypes
      RiserBranch
      LoopCircuit
      UnderFloorCircuit
      FlexibleAirDuct
      ' Kinds the heating program adds; appended so the stored numbers above keep their meaning.
      Direct               'A route that runs straight from one element to the next
      HeatEmitters         'A route feeding heat emitters
      CoolingWarmWater     'Warm (return) water of a cooling circuit
      CoolingColdWater     'Chilled water of a cooling circuit
      LoopReversedReturn   'A loop whose return runs back the other way (Tichelmann)
      Primary              'The primary circuit of the heat generators
      Radial               'A radial circuit from a manifold
      ' The heating calculation and reports name the loop tool's one-pipe circuit so; in this
      ' order, a loop's route type reads One_Pipe_Circuit (ToString).
      One_Pipe_Circuit = LoopCircuit
      HeatingWarmWater = LoopCircuit
    End Enum

    Public Shared CacheFromAndToElements As Boolean
    Public Shared SkipProjectValidation As Boolean
    Public Shared CacheCalculationResults As Boolean

    ''' <summary>
    ''' Supplies the runtime type name to the DebuggerDisplay attribute on the class.
    ''' </summary>
    Private ReadOnly Property MyType As String
      Get
        Return Me.GetType().FullName
      End Get
    End Property

    ''' <summary>
    ''' Leaves Project and all references unset, so members that reach Building fail until Project
    ''' is assigned.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal project As IProjectWithPiping, ByVal type As RouteTypes, ByVal name As String,
                   ByVal pipingSystem As PipingSystem, ByVal pipes As IList(Of ConnectionPipe), Optional ByVal sigma As Double = 5.0)
      ' Project is set before GetFromElement and GetToElement run, so an override can reach
      ' Building. The pipes are passed in explicitly because GetPipes cannot find them yet: they
      ' are pointed at this route only a few steps below.
      Me.Name = name
      Me.RouteType = type
      Me.Project = project
      Me.FromElement = GetFromElement(pipes)
      Me.ToElement = GetToElement(pipes)

      ' The system, model and table are written to their backing fields directly, so neither the
      ' PipingSystem setter's adoption rules nor Calculate run. A null pipingSystem or pipes
      ' argument throws here.
      Me._PipingSystem.Obj = pipingSystem
      Me._ModelTable.Obj = pipingSystem.PipeModel.Table
      Me._Model.Obj = pipingSystem.PipeModel
      pipes.ToList.ForEach(Sub(p) p.PipeRoute = Me)

      project.Units.UpdateObjectViewUnits(Me)
      ' The limits come from the project's pipe settings; sigma comes from the argument, 5.0 by
      ' default.
      _Vmax.Value = project.PipeSettings.Vmax
      _Rmax.Value = project.PipeSettings.Rmax
      _Dmin.Value = project.PipeSettings.Dmin
      _Sigma.Value = sigma
    End Sub

    ''' <summary>
    ''' Builds a route from a bare model, with no pipes, system or end elements. FromElement and
    ''' ToElement stay Nothing until set.
    ''' </summary>
    Public Sub New(ByVal project As IProjectWithPiping, ByVal type As RouteTypes, ByVal name As String,
                   ByVal pipeModel As PipeModel, Optional ByVal sigma As Double = 5.0)
      Me.Name = name
      Me.RouteType = type
      Me.Project = project

      Me._ModelTable.Obj = pipeModel.Table
      Me._Model.Obj = pipeModel
      project.Units.UpdateObjectViewUnits(Me)
      _Vmax.Value = project.PipeSettings.Vmax
      _Rmax.Value = project.PipeSettings.Rmax
      _Dmin.Value = project.PipeSettings.Dmin
      _Sigma.Value = sigma
    End Sub


#Region "Back Up variables"

    ''' <summary>
    ''' References are held in ObjectReference holders, and each property casts .Obj back to its
    ''' type on read.
    ''' </summary>
    Protected _FromElement As New ObjectReference
    Protected _ToElement As New ObjectReference

    Protected _PipingSystem As New ObjectReference

    Protected _ModelTable As New ObjectReference

    Protected _Model As New ObjectReference

    Protected _Twin As New ObjectReference

    Protected _ModelSizing As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_General", SchemaInfo.PropType.Solution_Parameter, "")

    Protected _Visible3D As New TBoolean(True, True, "", "", "", , "YesNo", "")

    Protected _RiserColumn As New ObjectReference

    ''' <summary>
    ''' Kept apart from _G, so a manual flow survives recalculation and reappears when manual mode
    ''' is turned back on.
    ''' </summary>
    Protected _G_User As New TDoubleU(1.0, 401, "", "N3", Decimal.MinValue, Decimal.MaxValue, 100, "", "", True, "", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Extra_zeta As New TDouble(0.0, "ζe", "N2", 0, Decimal.MaxValue, 0.5, "", "", True, "Cat_PD_BeforeBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Extra_kv As New TDouble(0.0, "kv,e", "N2", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_PD_BeforeBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Length As New TDoubleU(0.0, 801, "L", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_Solution", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _G As New TDoubleU(0.0, 401, "G", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Solution", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _SumQr As New TDoubleU(0.0, 401, "ΣQr", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Solution", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _BuildingKindAndCurve As New TString("", True, "", "", "Cat_Solution", , "")

    ''' <summary>
    ''' The Simultaneity property computes f on read and does not read this holder.
    ''' </summary>
    Protected _Simultaneity As New TDouble(0.0, "f", "N3", 0, Decimal.MaxValue, 0.5, "", "", True, "Cat_Solution", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _R As New TDoubleU(0.0, 601, "r", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_Solution", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _V As New TDoubleU(0.0, 501, "V", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_Solution", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Q As New TDoubleU(0.0, 101, "Q", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_Solution", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _TubeR As New TDoubleU(0.0, 701, "R", "N3", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_BeforeBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Z1 As New TDoubleU(0.0, 701, "Z1", "N3", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_BeforeBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Z2 As New TDoubleU(0.0, 701, "Z2", "N3", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_BeforeBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Z3_FO As New TDoubleU(0.0, 701, "Z3,FO", "N3", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_BeforeBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _PD_FO As New TDoubleU(0.0, 701, "R+Z1+Z2+Z3", "N3", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_BeforeBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Valve_kv_FO As New TDouble(1.62, "kv,FO", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_AfterBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Valve_kv_Balanced As New TDouble(1.62, "kv,bal", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_AfterBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Valve_Turns_Balanced As New TDouble(5.0, "N", "N2", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_AfterBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _Z3_BAL As New TDoubleU(0.0, 701, "Z3,bal", "N3", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_AfterBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

    Protected _PD_BAL As New TDoubleU(0.0, 701, "Δp,circuit,bal", "N3", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PD_AfterBalancing", SchemaInfo.PropType.Solution_Parameter, False, "")

#End Region
#Region "Reproduced module variables"


    ''' <summary>
    ''' d2, G_loop and Fittings_zeta are computed on read and have no value holder; these schema
    ''' entries carry their labels and formats instead.
    ''' </summary>
    Dim _d2Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "d2", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", , False, "")
    Dim _d2Unit As Integer = 2001

    Public _G_loopSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "G", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", , False, "")
    Public _G_loopUnit As Integer = 2401

    Dim _Fittings_zetaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Σζ", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_PD_BeforeBalancing", , False, "")

#End Region

  End Class

End Namespace
