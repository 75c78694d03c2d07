' Models a piping manifold element on a floor: it keeps position, angle, elevation and a product
' model chosen from a manifold table, derives transformed primary and secondary connection ports
' from that model, and keeps one accessory collection per port. Accessory lists are resized by
' AddOrRemoveAccessoriesList whenever port counts can change, and UpdateGeometry then rebuilds the
' bounding box and the pipe links that bind each port to its accessory list by index, so list
' sizing must come before link building. Calculate sums flows from the routes leaving the manifold
' into G or the ΣQr fields and, for apartment manifolds, writes balancing-valve data back onto
' each outgoing route. The manual-mode flags switch getters between computed and user values and
' push the effective value into the incoming route, which is then recalculated. Routes and pipes
' are looked up by scanning the project's route list or the building's elements on every access,
' so results always reflect the current model.
Imports VelmeMex.DataTypes
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Products
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Imaging
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Piping.Products
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.constants
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Drawings.SymbolDesign
Imports Box = VelmeMex.Geometry.Box
Imports Util = VelmeMex.Architectural.Sketches.Util

Namespace Elements
    ''' <summary>
    ''' A manifold is a hydronic junction whose ports come from its product model; most members need
    ''' Project, Building and Model set, and calls on a missing one fail with a
    ''' NullReferenceException.
    ''' </summary>
    Public Class Manifold
        Inherits Architectural.Elements.Element
        Implements IPipeConnectableWithAccessories
        Implements IHasProductReferences
        Implements IHasResources
        Implements INeedsInitialization
        Implements ICountable
        Implements IBoqGroupable
        Implements IBelongsToFlat
        Implements IHasInstanceSchemaInfos

        ''' <summary>
        ''' Accessory list counts depend on Model, IsSplitterElement and NoOfMissingHotPorts, so
        ''' this realigns both backing lists to the current state without touching accessories on
        ''' ports that still exist.
        ''' </summary>
        Public Overridable Sub Initialize() Implements INeedsInitialization.Initialize
            AddOrRemoveAccessoriesList() 'add accessory lists according to model ports
        End Sub


        ''' <summary>
        ''' Stored as Object; the Project property converts it to IProjectWithPiping on read, and
        ''' its setter also applies the project's units to the flow fields.
        ''' </summary>
        Private _Project As Object 'IProjectWithPiping
        ''' <summary>
        ''' The Flat getter returns Nothing when the referenced flat is no longer in the floor's
        ''' building, so a stale reference here never reaches callers.
        ''' </summary>
        Private _Flat As New DataTypes.ObjectReference 'Flat
        Protected _Building As New DataTypes.ObjectReference 'Building
        Private _Point As New Point
        ''' <summary>
        ''' Height of the manifold above its floor; ElementMatrix adds it to Floor.Elevation to
        ''' place ports and 3D figures, while 2D sketches skip it.
        ''' </summary>
        Private _Elevation As New TDoubleU(0, Units.Measures.Length, , "N3", -100, 100, 0.1, , , , "Cat_Layout")
        ''' <summary>
        ''' Used only while no Model is assigned; with a model the Depth getter derives depth from
        ''' the model's DIM_L2 and DIM_L10 instead.
        ''' </summary>
        Private _Depth As New TDoubleU(0.1, Units.Measures.Length, , "N3", , , 0.1D, , , , "Cat_Layout", , False)
        ''' <summary>
        ''' Rotation in degrees around Z; ElementMatrix, PolyLine and the splitter port offsets
        ''' convert it to radians.
        ''' </summary>
        Private _Angle As New TDouble(0, "°", "N0", , , 5, , , , "Cat_Layout")
        ''' <summary>
        ''' The ModelTable setter also overwrites _Model with the table's first model, so assign the
        ''' table before the specific model.
        ''' </summary>
        Private _ModelTable As New ObjectReference
        Private _Model As New ObjectReference
        ''' <summary>
        ''' Turning this on doubles SecondaryPortPairsCount, which in turn changes the number of
        ''' secondary accessory lists and the port layout.
        ''' </summary>
        Private _IsSplitterElement As New TBoolean(False, True, , , "Cat_Solution", , "YesNo")
        Private _GModeManually As New TBoolean(False, True, , , "Cat_Solution", , "YesNo")
        ''' <summary>
        ''' Computed total flow written by Calculate; the G getter returns it only while
        ''' GModeManually is False, otherwise _G_User.
        ''' </summary>
        Private _G As New TDoubleU(0, Units.Measures.WaterFlowRate, "G", "N3", , , 0.1, , , , "Cat_Solution")
        ''' <summary>
        ''' User-entered flow used while GModeManually is True; its units are replaced with the
        ''' project's flow unit by SetProjectUnitsToCustomFields.
        ''' </summary>
        Private _G_User As New TDoubleU(1, Units.Measures.WaterFlowRate, , "N3", 0, , 0.1, , , , "Cat_Solution")

        ''' <summary>
        ''' Each sanitary flow has a computed field filled by Calculate and a user field; the
        ''' matching ModeManually flag decides which one the public property returns.
        ''' </summary>
        Private _SumQr_DHWModeManually As New TBoolean(False, True, , , "Cat_DHW_Solution", , "YesNo")
        Private _SumQr_DHW As New TDoubleU(0, Units.Measures.WaterFlowRate, "ΣQr,dhw", "N3", , , 0.1, , , , "Cat_DHW_Solution", , False)
        Private _SumQr_DHW_User As New TDoubleU(0, Units.Measures.WaterFlowRate, "ΣQr,dhw", "N3", , , 0.1, , , , "Cat_DHW_Solution", , False)

        ''' <summary>
        ''' Cold-water counterpart of the hot-water trio above, read through SumQr_DCW and pushed
        ''' into IncomingDCWPipeRoute in manual mode.
        ''' </summary>
        Private _SumQr_DCWModeManually As New TBoolean(False, True, , , "Cat_DCW_Solution", , "YesNo")
        Private _SumQr_DCW As New TDoubleU(0, Units.Measures.WaterFlowRate, "ΣQr,dcw", "N3", , , 0.1, , , , "Cat_DCW_Solution", , False)
        Private _SumQr_DCW_User As New TDoubleU(0, Units.Measures.WaterFlowRate, "ΣQr,dcw", "N3", , , 0.1, , , , "Cat_DCW_Solution", , False)

        ''' <summary>
        ''' Written as a side effect by the Qs_DHW and Qs_DCW getters with the curve path from the
        ''' peak-flow lookup, so it reflects whichever of the two was read last.
        ''' </summary>
        Protected _BuildingKindAndCurve As New TString(, True, , , "Cat_DCW_Solution")

        'Primary Ports are the 1 or 2 large ports that are connected to the "main" heating/or cooling supply/return pipes.
        'There might be more than 1 pair of primary ports.
        'Secondary Ports are the many ports that are bundled to form a comb with them, the ends of this comb are connected to
        '  secondary heating/or Water(different kinds) supply/return pipes
        '  There might be more than 1 pair of secondary ports.
        Protected _MainAccessoryLists As New TList(Of PipeAccessoryCollection)
        ''' <summary>
        ''' Holds one collection per secondary port; index order must follow the port order produced
        ''' by GetSecondaryConnectionPorts, since the pipe links bind ports to lists by index.
        ''' </summary>
        Protected _SecondaryAccessoryLists As New TList(Of PipeAccessoryCollection)
        ''' <summary>
        ''' Cleared and rebuilt by UpdateGeometry; GetPipeLink, PortIsConnected and the
        ''' connection-point queries all read from it.
        ''' </summary>
        Protected _PipeLinks As New PipeLinkCollection

        ' The information related with the label text in the layout
        Protected _SketchTagIn2D As New TBoolean(True, True, , , "Cat_SymbolTag", , "YesNo")
        ''' <summary>
        ''' Label height used by GetSketch for the tag figures; the constructor sets 0.1.
        ''' </summary>
        Protected _TagTextHeight As New TDouble(0.08, "h", "N3", 0.05, 1, 0.005, , , , "Cat_SymbolTag", , False)
        ''' <summary>
        ''' Plan-space insertion point of the label; the TagPoint setter stores a copy so callers
        ''' cannot move the label through their own Point.
        ''' </summary>
        Protected _TagPoint As New Point
        Protected _TagText As New TString(, True, , , "Cat_SymbolTag")

        ''' <summary>
        ''' Stored value may exceed the current limit; NoOfMissingHotPorts clamps it to
        ''' SecondaryPortPairsCount on both read and write.
        ''' </summary>
        Private _NoOfMissingHotPorts As New TInteger(2, , "N0", 0, 30, 1, , , , "Cat_Model") 'this is used for sanitary manifolds
        ''' <summary>
        ''' Read back as a ManifoldNoOfHeaders value and passed to the model when it generates ports
        ''' and 2D/3D figures.
        ''' </summary>
        Private _NoOfHeaders As New TInteger(1, , "N0", 0, 30, 1, , , , "Cat_Model") 'this is for heating manifolds

        ''' <summary>
        ''' Display schemas for velocity, f and Qs columns; the unit integers next to them are
        ''' overwritten with the project's velocity and flow units in SetProjectUnitsToCustomFields.
        ''' </summary>
        Private _DHWPipeRouteVSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(, "V", "N2", Decimal.MinValue, Decimal.MaxValue, 1D)
        Private _DHWPipeRouteVUnit As Integer = -1
        Private _DCWPipeRouteVSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(, "V", "N2", Decimal.MinValue, Decimal.MaxValue, 1D)
        Private _DCWPipeRouteVUnit As Integer = -1
        Private _f_DHWSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(, "f_ΖΝΧ", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, , , , "Cat_DHW_Solution")
        Private _Qs_DHWSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(, "Qs,ΖΝΧ", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, , , , "Cat_DHW_Solution")
        Private _Qs_DHWUnit As Integer = -1
        Private _f_DCWSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(, "f_KΝΧ", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, , , , "Cat_DCW_Solution")
        Private _Qs_DCWSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(, "Qs,ΚΝΧ", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, , , , "Cat_DCW_Solution")
        Private _Qs_DCWUnit As Integer = 1
        Private _WidthSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, , , , "Cat_Layout")
        Private _WidthUnit As Integer = 801

        ''' <summary>
        ''' Leaves every field at its initializer, with no Project or Model; Project, Building,
        ''' Floor and Model must be assigned and Initialize called before ports, routes or sketches
        ''' are requested.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Step order matters: Project first so units are applied, the table before the model
        ''' because the table setter replaces the model, Building before UpdateGeometry because
        ''' Width and ports need its length unit, and UpdateGeometry before TagPoint because the tag
        ''' is placed from the bounding box.
        ''' </summary>
        Public Sub New(name As String, point As Point, nDepth As Double, nAngle As Double, nElevation As Double, model As ManifoldModel, floor As Floor, flat As Flat, proj As IProjectWithPiping)
            Project = proj
            Me.Name = name
            Me.Point = New Point(point)
            ' Depth and elevation are taken in the building's length unit rather than a fixed base
            ' unit.
            _Depth.SetValue(nDepth, floor.Building.LengthUnit)
            _Elevation.SetValue(nElevation, floor.Building.LengthUnit)
            Me.Angle = nAngle
            Me.Floor = floor
            Me.Flat = flat

            Me.ModelTable = DirectCast(model.Table, ManifoldTable)
            ' Sanitary tables start with two missing hot ports, others with none; the
            ' NoOfMissingHotPorts setter clamps the value to the pair count of the table's first
            ' model at this point.
            If Me.ModelTable.ManifoldType = TypeOfManifold.SanitaryManifold Then
                Me.NoOfMissingHotPorts = 2
            Else
                Me.NoOfMissingHotPorts = 0
            End If
            ' Setting the specific model after the table resizes the accessory lists again, now
            ' for this model's port counts.
            Me.Model = model

            Me.Building = floor.Building

            'Create Tag
            Me.TagText = name
            Me.SketchTagIn2D = True
            Me.TagTextHeight = 0.1
            UpdateGeometry()
            ' Places the label 0.2 below the bottom center of the bounding box that UpdateGeometry
            ' has just computed.
            Me.TagPoint = Me.BoundingBox.BottomCenter.PolarDown(0.2)

            ' Repeats the unit setup done by the Project setter above, using the same project.
            SetProjectUnitsToCustomFields(Me.Project)
        End Sub

        ''' <summary>
        ''' Sets both the stored unit and the display unit of every flow-rate field to the project's
        ''' flow unit, so values written by Calculate and by users are held in that unit; a Nothing
        ''' project throws here, so Project must never be set to Nothing.
        ''' </summary>
        Private Sub SetProjectUnitsToCustomFields(project As IProjectWithPiping)
            _DHWPipeRouteVUnit = project.Units.Unit_Velocity
            _DCWPipeRouteVUnit = project.Units.Unit_Velocity
            _Qs_DHWUnit = project.Units.Unit_WaterFlowRate
            _Qs_DCWUnit = project.Units.Unit_WaterFlowRate

            Me._SumQr_DHW.ViewUnit = project.Units.Unit_WaterFlowRate
            Me._SumQr_DHW.Unit = project.Units.Unit_WaterFlowRate
            Me._SumQr_DHW_User.ViewUnit = project.Units.Unit_WaterFlowRate
            Me._SumQr_DHW_User.Unit = project.Units.Unit_WaterFlowRate

            Me._SumQr_DCW.ViewUnit = project.Units.Unit_WaterFlowRate
            Me._SumQr_DCW.Unit = project.Units.Unit_WaterFlowRate
            Me._SumQr_DCW_User.ViewUnit = project.Units.Unit_WaterFlowRate
            Me._SumQr_DCW_User.Unit = project.Units.Unit_WaterFlowRate

            _G_User.ViewUnit = project.Units.Unit_WaterFlowRate
            _G_User.Unit = project.Units.Unit_WaterFlowRate
            _G.ViewUnit = project.Units.Unit_WaterFlowRate
            _G.Unit = project.Units.Unit_WaterFlowRate

        End Sub

        ''' <summary>
        ''' Grows each backing list by appending new empty collections and shrinks it by removing
        ''' from the end, so accessories on the lowest ports survive; e.g. a sanitary model with 1
        ''' main pair and 4 outlet pairs with 2 missing hot ports gives 2 primary and 6 secondary
        ''' lists, and accessories on lists beyond those are dropped.
        ''' </summary>
        Private Sub AddOrRemoveAccessoriesList()
            While _MainAccessoryLists.Count < PrimaryPortsCount
                _MainAccessoryLists.Add(New PipeAccessoryCollection)
            End While
            While _SecondaryAccessoryLists.Count < SecondaryPortsCount
                _SecondaryAccessoryLists.Add(New PipeAccessoryCollection)
            End While
            While _MainAccessoryLists.Count > PrimaryPortsCount
                _MainAccessoryLists.Remove(_MainAccessoryLists.Last)
            End While
            While _SecondaryAccessoryLists.Count > SecondaryPortsCount
                _SecondaryAccessoryLists.Remove(_SecondaryAccessoryLists.Last)
            End While
        End Sub

        ''' <summary>
        ''' Sanitary projects sum ΣQr of outgoing hot and cold routes separately; other projects sum
        ''' route G and also track Zmax, the worst outgoing route's Z1+TubeR+Z2+Z3_FO, which the
        ''' balancing step then targets.
        ''' </summary>
        Public Sub Calculate()
            'Sanitary: sum(SumQr) = for all outgoing hot and cold pipe routes
            'Heating, Chilled, Cooling: G = sum(g) for all outgoing supply pipe routes
            Dim Zmax As Double = 0
            If IsSanitary Then
                Dim sumQr As Double = 0.0
                ' The lambda adds into the captured local, so sumQr holds the total after ForEach;
                ' it is reset before the cold-water pass.
                OutgoingDHWPipeRoutes.ToList.ForEach(Sub(pr) sumQr += pr.SumQr)
                _SumQr_DHW.Value = sumQr
                sumQr = 0.0
                OutgoingDCWPipeRoutes.ToList.ForEach(Sub(pr) sumQr += pr.SumQr)
                _SumQr_DCW.Value = sumQr
            Else
                Dim sumG = 0.0
                For Each pr As PipeRoute In OutgoingPipeRoutes
                    sumG += pr.G 'm^3/s
                    ' Zmax is the largest loss of any outgoing route; it stays 0 in the sanitary
                    ' branch, where no route then gets a positive PD_s.
                    Zmax = Math.Max(Zmax, pr.Z1 + pr.TubeR + pr.Z2 + pr.Z3_FO)
                Next pr
                _G.Value = sumG 'm^3/s
            End If


            'Balancing Valve Turns
            If Me.ManifoldType = TypeOfManifold.ApartmentManifold Then 'only for Apartment Manifolds 
                ' Balancing gives each route the extra drop PD_s that raises its loss to Zmax;
                ' e.g. route A with Z1+TubeR+Z2=10 and Z3_FO=5 sets Zmax=15, so A gets PD_s=5 and
                ' route B with 8 gets PD_s=7, and both reach PD_BAL=15.
                For Each pr As PipeRoute In OutgoingPipeRoutes
                    ' The flow is converted from m^3/s to m^3/h and multiplied by 1000 before the
                    ' valve lookup. For example, 0.25 becomes 250.
                    Dim G As Double = pr.G * 3600.0 'm^3/h
                    Dim Gl_m3_h As Double = G * 1000.0

                    ' Z3_FO is deliberately left out here, so the balancing drop replaces it
                    ' rather than adding to it.
                    Dim PD_s As Double = Zmax - pr.TubeR - pr.Z1 - pr.Z2

                    ' Routes needing no extra drop (PD_s of zero or below) keep whatever balancing
                    ' values they already had.
                    If PD_s > 0.0 Then
                        ' The valve lookup expects kPa, so the drop is converted from the
                        ' building's pressure-drop unit first.
                        Dim PD_kPa As Double = Units.UnitConverter.Convert(PD_s, Me.Building.Units.Unit_WaterPressureDrop, Units.WaterPressureDrop.kPa)
                        Dim ValveKVs As Double = Piping.Products.ValveKVs.FindValve_Kvs(Gl_m3_h, PD_kPa)
                        ' The Kvs found from flow and drop is then mapped to a number of turns
                        ' using this manifold table's own valve data.
                        Dim ValveTurns As Double = Me.ModelTable.ValveKVs.FindValve_Turns(ValveKVs)
                        pr.Valve_Turns_Balanced = ValveTurns
                        pr.Valve_kv_Balanced = ValveKVs
                        pr.Z3_BAL = PD_s
                        pr.PD_BAL = pr.Z3_BAL + pr.TubeR + pr.Z1 + pr.Z2
                    End If
                Next
            Else
                ' Non-apartment manifolds clear the balancing fields, so PD_BAL reduces to the
                ' route's own TubeR+Z1+Z2.
                For Each pr As PipeRoute In OutgoingPipeRoutes
                    With pr
                        .Valve_Turns_Balanced = 0.0
                        .Valve_kv_Balanced = 0.0
                        .Z3_BAL = 0.0
                        .PD_BAL = .Z3_BAL + .TubeR + .Z1 + .Z2
                    End With
                Next
            End If

        End Sub


        Public Property IsSplitterElement As Boolean
            Get
                Return Me._IsSplitterElement.Value
            End Get
            Set(Value As Boolean)
                ' Changing the splitter flag changes the secondary pair count, so the accessory
                ' lists are resized right away.
                Me._IsSplitterElement.Value = Value
                Me.AddOrRemoveAccessoriesList()
            End Set
        End Property

        '  The Maximum Flow Rate value for the Manifold (both upload sanitary and central heating systems)
        Public Property GModeManually As Boolean
            Get
                Return Me._GModeManually.Value
            End Get
            Set(value As Boolean)
                ' Switching the mode either way pushes the now-effective value into the incoming
                ' riser route and recalculates it; sanitary projects push SumQr_DHW as G instead
                ' of G.
                Me._GModeManually.Value = value
                If Me.IncomingPipeRoute IsNot Nothing Then
                    If IsSanitary Then
                        Me.IncomingPipeRoute.G = Me.SumQr_DHW
                    Else
                        Me.IncomingPipeRoute.G = Me.G
                    End If
                    Me.IncomingPipeRoute.Calculate()
                End If
            End Set
        End Property

        '  The Summary of  Draw Ton Rate for hot and cool system for sanitary Manifold
        ' hot Σ Qr,dhw
        Public Property SumQr_DHWModeManually As Boolean
            Get
                Return _SumQr_DHWModeManually.Value
            End Get
            Set(value As Boolean)
                ' Both directions of the switch update the incoming hot route with the effective
                ' ΣQr and its peak flow Qs_DHW, then recalculate that route.
                _SumQr_DHWModeManually.Value = value
                If IncomingDHWPipeRoute IsNot Nothing Then
                    IncomingDHWPipeRoute.SumQr = SumQr_DHW
                    IncomingDHWPipeRoute.G = Qs_DHW
                    IncomingDHWPipeRoute.Calculate()
                End If
            End Set
        End Property

        ' cool Σ Qr,dcw
        Public Property SumQr_DCWModeManually As Boolean
            Get
                Return _SumQr_DCWModeManually.Value
            End Get
            Set(value As Boolean)
                ' Same as the hot-water flag, for the incoming cold route using SumQr_DCW and
                ' Qs_DCW.
                _SumQr_DCWModeManually.Value = value
                If IncomingDCWPipeRoute IsNot Nothing Then
                    IncomingDCWPipeRoute.SumQr = SumQr_DCW
                    IncomingDCWPipeRoute.G = Qs_DCW
                    IncomingDCWPipeRoute.Calculate()
                End If
            End Set
        End Property

        Public Property G As Double
            Get
                ' The effective flow: the user value in manual mode, otherwise the value computed
                ' by Calculate.
                If GModeManually Then Return _G_User.Value
                Return _G.Value
            End Get
            Set(value As Double)
                ' Only manual writes reach the incoming route; automatic writes just store the
                ' computed value, which is how Calculate's results stay local.
                If GModeManually Then
                    _G_User.Value = value
                    If IncomingPipeRoute IsNot Nothing Then
                        IncomingPipeRoute.G = _G_User.Value
                        IncomingPipeRoute.Calculate()
                    End If
                Else
                    _G.Value = value
                End If
            End Set
        End Property

        Public Property SumQr_DHW As Double
            Get
                ' Manual mode returns the user value, so Qs_DHW, f_DHW and the grid all follow it.
                If SumQr_DHWModeManually Then Return _SumQr_DHW_User.Value
                Return _SumQr_DHW.Value
            End Get
            Set(value As Double)
                ' A manual write pushes the new ΣQr and its derived peak flow into the incoming
                ' hot route and recalculates it; automatic writes only update the computed field.
                If SumQr_DHWModeManually Then
                    _SumQr_DHW_User.Value = value
                    ' update values on incoming riser pipe
                    If IncomingDHWPipeRoute IsNot Nothing Then
                        IncomingDHWPipeRoute.SumQr = SumQr_DHW
                        IncomingDHWPipeRoute.G = Qs_DHW
                        IncomingDHWPipeRoute.Calculate()
                    End If
                Else
                    _SumQr_DHW.Value = value
                End If
            End Set
        End Property

        Public Property SumQr_DCW As Double
            Get
                If SumQr_DCWModeManually Then Return _SumQr_DCW_User.Value
                Return _SumQr_DCW.Value
            End Get
            Set(value As Double)
                ' Cold-water counterpart of SumQr_DHW with the same manual and automatic
                ' behaviour.
                If SumQr_DCWModeManually Then
                    _SumQr_DCW_User.Value = value
                    ' update values on incoming riser pipe
                    If IncomingDCWPipeRoute IsNot Nothing Then
                        IncomingDCWPipeRoute.SumQr = SumQr_DCW
                        IncomingDCWPipeRoute.G = Qs_DCW
                        IncomingDCWPipeRoute.Calculate()
                    End If
                Else
                    _SumQr_DCW.Value = value
                End If
            End Set
        End Property

        '  The Project that contain this Element
        Public Property Project As IProjectWithPiping
            Get
                Return _Project
            End Get
            Set(ByVal Value As IProjectWithPiping)
                ' Any new project also rewrites the unit settings of the flow fields; passing
                ' Nothing throws in SetProjectUnitsToCustomFields.
                _Project = Value
                SetProjectUnitsToCustomFields(Value)
            End Set
        End Property


        '  The Building that contain this Element
        Public Property Building As Building
            Get
                ' Kept as an object reference and cast on read; this is the building used for
                ' length units, elements and view settings throughout the class.
                Return DirectCast(_Building.Obj, Building)
            End Get
            Set(ByVal Value As Building)
                _Building.Obj = Value
            End Set
        End Property

        Public Overrides ReadOnly Property Domain As Architectural.Elements.Element.Domains
            Get
                ' Classifies the manifold under the heating and septic domain for every manifold
                ' type.
                Return Element.Domains.HeatingSepticSystem
            End Get
        End Property

        Public ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
            Get
                ' Key for this element's resource strings, the same for every manifold type.
                Return "Heating.Elements.Manifold"
            End Get
        End Property

        ' Gets if the Tag Layout will be displayed
        Public Property SketchTagIn2D As Boolean
            Get
                Return _SketchTagIn2D.Value
            End Get
            Set(value As Boolean)
                _SketchTagIn2D.Value = value
            End Set
        End Property

        ' Retrieves the height of label in the 2D Plan
        Public Property TagTextHeight As Double
            Get
                Return _TagTextHeight.Value
            End Get
            Set(value As Double)
                _TagTextHeight.Value = value
            End Set
        End Property

        ' Retrieves the insertion point of Element's Label in the 2D Plan
        Public Property TagPoint As Point
            Get
                Return _TagPoint
            End Get
            Set(value As Point)
                ' Stores a copy so later changes to the caller's Point do not move the label.
                _TagPoint = New Point(value)
            End Set
        End Property

        '  The Custom Text of the Elements Label (if the @ exists on the string must be replaced by the Element's Name)
        Public Property TagText As String
            Get
                Return _TagText.Value
            End Get
            Set(value As String)
                _TagText.Value = value
            End Set
        End Property

        '  The Label Text on the Drawing's 2D Space
        Public ReadOnly Property FinalTagText As String
            Get
                ' Each @ in the tag text is replaced with the element name; e.g. TagText "M-@"
                ' with Name "A1" gives "M-A1", and the constructor's default TagText of the name
                ' itself shows just the name.
                Return Me.TagText.Replace("@", Me.Name)
            End Get
        End Property

        ''' <summary>
        ''' Sums fixed and per-port spacings from the riser settings plus a slot per heat emitter;
        ''' e.g. H1=10, Y=20, X=30, 4 secondary pairs and 3 emitters give
        ''' 20+30+2*(20+60)+30+3*(15+30)=375.
        ''' </summary>
        Public ReadOnly Property RiserRequiredWidth As Double
            Get
                Dim H1 As Double = Me.Project.RiserSettings.DX_H1_R1
                Dim Y As Double = Me.Project.RiserSettings.DX_Bet_VANES
                Dim Y2 As Double = Y / 2
                Dim X As Double = Me.Project.RiserSettings.DX_Bet_FCU
                Dim X4 As Double = X
                Dim Zmax As Double = 15.0
                Dim X3 As Double = X
                ' Counts the heat emitters served by every outgoing route, since each one adds
                ' Zmax+X of width.
                Dim transmittersCount As Integer = OutgoingPipeRoutes.Aggregate(0, Function(a, b) a + b.HeatEmittersCount)
                Return 20 + 3 * H1 + 2 * (2 * Y2 + (SecondaryPortPairsCount - 1) * Y) + X4 + transmittersCount * (Zmax + X)
            End Get
        End Property

        ' The Flat that contain this Element
        Public Shadows Property Flat As Flat Implements IBelongsToFlat.Flat
            Get
                ' Validity is checked against the floor's building, so a flat removed from that
                ' building reads as Nothing even though the reference is still stored.
                If _Flat.Obj Is Nothing Then Return Nothing
                Dim tmpFlat As Flat = DirectCast(_Flat.Obj, Flat)
                If Me.Floor.Building.Flats.Contains(tmpFlat) Then
                    Return tmpFlat
                Else
                    Return Nothing
                End If
            End Get
            Set(Value As Flat)
                If Value IsNot Nothing Then
                    _Flat.Obj = Value
                End If
                _Flat.Obj = Value
            End Set
        End Property

        ' Information that appear as a header in grids 'Name \n' Model"
        Public Overridable ReadOnly Property TextInfo As String
            Get
                ' Used as a two-line grid header; a dash stands in when no model is chosen.
                Dim Model As String = If(Me.Model Is Nothing, "-", Me.Model.Name)
                Return String.Format("{0}{1}{2}", Me.Name, vbCrLf, Model)
            End Get
        End Property


        Public Property ModelTable As ManifoldTable
            Get
                Return DirectCast(_ModelTable.Obj, ManifoldTable)
            End Get
            Set(value As ManifoldTable)
                ' This writes _Model directly and then resizes the accessory lists. Resizing
                ' also happens through the Model and IsSplitterElement setters, Initialize,
                ' and the sanitary branch of UpdateGeometry.
                _ModelTable.Obj = value
                ' A missing or empty table clears the model, so the port counts fall back to their
                ' defaults of 2 primary and 4 secondary pairs.
                If value Is Nothing OrElse value.Models.Count = 0 Then
                    _Model.Obj = Nothing
                Else
                    _Model.Obj = value.Models(0)
                End If
                AddOrRemoveAccessoriesList()
            End Set
        End Property

        ' The Model of that Manifold
        Public Property Model As ManifoldModel
            Get
                Return DirectCast(_Model.Obj, ManifoldModel)
            End Get
            Set(ByVal Value As ManifoldModel)
                ' Assigning a model resizes the accessory lists to its port counts; the table
                ' reference is left as it is.
                _Model.Obj = Value
                AddOrRemoveAccessoriesList()
            End Set
        End Property
        Public ReadOnly Property ManifoldType As TypeOfManifold
            Get
                ' Reads the type from the model table, so it throws when no table is set.
                Return Me.ModelTable.ManifoldType
            End Get
        End Property

        '  The Name of Manifold Model
        Public ReadOnly Property ModelName() As String
            Get
                Return If(Me.Model IsNot Nothing, Me.Model.Name, "")
            End Get
        End Property

        '  The Name of Manifold Model Table
        Public ReadOnly Property ModelTableName() As String
            Get
                ' Taken from the model's own table rather than _ModelTable; empty when no model is
                ' set.
                Return If(Me.Model?.Table.Name, "")
            End Get
        End Property

        '  The Manufacturer's name of Manifold Model
        Public ReadOnly Property ModelBrandName() As String
            Get
                ' Requires a model table; no null check is made here.
                Return Me.ModelTable.ManufacturerName
            End Get
        End Property

        '  The Model's Series instance
        Public ReadOnly Property ModelSeriesName() As String
            Get
                Return Me.ModelTable.CategoryName
            End Get
        End Property

        ' The Flat name
        Public ReadOnly Property FlatName() As String
            Get
                ' A dash is shown when there is no valid flat, including one removed from the
                ' building.
                Return If(Me.Flat IsNot Nothing, Me.Flat.Name, "-")
            End Get
        End Property

        ''' <summary>
        ''' Returns one reference for the manifold's table and model, followed by the references of
        ''' every accessory collection in ListsWithAccessories.
        ''' </summary>
        Public Function GetProductReferences() As System.Collections.Generic.IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim l As New List(Of IProductReference)
            l.Add(New ProductReference(Me, Me._ModelTable, Me._Model))
            For Each pal As PipeAccessoryCollection In ListsWithAccessories
                l.AddRange(pal.GetProductReferences)
            Next
            Return l
        End Function

        Private Function GetMaxAllowedNoOfMissingHotPorts() As Integer
            ' At most every secondary pair can lack a hot port, so the cap equals the pair count.
            Return SecondaryPortPairsCount
        End Function


        Public Property NoOfHeaders As ManifoldNoOfHeaders
            Get
                ' Stored as an integer field and cast to the enum on read, so any integer in the
                ' field's range is returned as an enum value.
                Return CType(Me._NoOfHeaders.Value, ManifoldNoOfHeaders)
            End Get
            Set(ByVal value As ManifoldNoOfHeaders)
                Me._NoOfHeaders.Value = value
            End Set
        End Property

        Public Property NoOfMissingHotPorts As Integer
            Get
                ' Clamping on read matters because the pair count can shrink after the value was
                ' written, e.g. stored 6 with a 4-port model reads as 4.
                Dim max = GetMaxAllowedNoOfMissingHotPorts()
                Dim val = Math.Min(Me._NoOfMissingHotPorts.Value, max)
                Return val
            End Get
            Set(ByVal value As Integer)
                Dim max = GetMaxAllowedNoOfMissingHotPorts()
                ' Writes are clamped too, but the accessory lists are not resized here; that
                ' happens on the next UpdateGeometry in sanitary projects or another resizing
                ' call.
                Me._NoOfMissingHotPorts.Value = Math.Min(value, max)
            End Set
        End Property


        '  The Pairs of Primary Ports 1 in or 2 in if reflective
        Public ReadOnly Property PrimaryPortPairsCount As Integer
            Get
                ' A model supplies its number of main port pairs; without one, 2 pairs are
                ' assumed.
                Return If(Me.Model?.MainPortsNo, 2)
            End Get
        End Property

        '  The Pairs of Secondary Ports 4 in or 8 if is Splitter Element
        Public ReadOnly Property SecondaryPortPairsCount As Integer
            Get
                ' Without a model 4 pairs are assumed; a splitter turns each model port into two,
                ' e.g. 5 ports give 10 pairs.
                If Model Is Nothing Then Return 4
                If Me.IsSplitterElement Then
                    Return 2 * Model.Ports
                End If
                Return Model.Ports
            End Get
        End Property

        Public ReadOnly Property IsSanitary() As Boolean
            Get
                ' Decided by the project's application, not by the manifold table type, so it
                ' needs Project to be set.
                Return DirectCast(Me.Project, IProjectWithPiping).ApplicationID = Applications.IDs.SanitaryDrainagePiping
            End Get
        End Property

        ''' <summary>
        ''' Guards for properties that only make sense for one kind of project; both throw a plain
        ''' Exception.
        ''' </summary>
        Private Sub EnsureNonSanitary()
            If IsSanitary Then Throw New Exception("Property should be used only for non-sanitary manifolds!")
        End Sub

        Private Sub EnsureSanitary()
            If Not IsSanitary Then Throw New Exception("Property should be used only for sanitary manifolds!")
        End Sub

        Public ReadOnly Property HotWaterOutletPortsCount() As Integer
            Get
                EnsureSanitary()
                ' Hot outlets are the secondary pairs minus the missing hot ports, e.g. 4 pairs
                ' with 2 missing give 2 hot and 4 cold outlets.
                Return SecondaryPortPairsCount - NoOfMissingHotPorts
            End Get
        End Property

        Public ReadOnly Property ColdWaterOutletPortsCount() As Integer
            Get
                EnsureSanitary()
                Return SecondaryPortPairsCount
            End Get
        End Property

        Public ReadOnly Property HotColdOutletPairsCount() As Integer
            Get
                EnsureSanitary()
                ' A full hot-and-cold pair exists only where both outlets exist, so this is the
                ' smaller count, the hot one whenever any hot port is missing.
                Return Math.Min(ColdWaterOutletPortsCount, HotWaterOutletPortsCount)
            End Get
        End Property

        Public ReadOnly Property HotColdInletPairsCount() As Integer
            Get
                EnsureSanitary()
                Return PrimaryPortPairsCount
            End Get
        End Property

        '  The number of Primary Ports
        Public ReadOnly Property PrimaryPortsCount() As Integer
            Get
                ' Each pair is a supply and a return (or hot and cold) port, hence twice the
                ' pairs.
                Return Me.PrimaryPortPairsCount * 2
            End Get
        End Property

        '  The number of Secondary Ports
        Public ReadOnly Property SecondaryPortsCount() As Integer
            Get
                ' Only tables of sanitary type subtract the missing hot ports, e.g. 4 pairs give 8
                ' ports, or 6 with 2 missing; this tests the table type, not IsSanitary.
                Dim nlp As Integer = Me.SecondaryPortPairsCount * 2
                If Me.ModelTable Is Nothing Then Return nlp
                If Me.ManifoldType = TypeOfManifold.SanitaryManifold Then nlp -= NoOfMissingHotPorts
                Return nlp
            End Get
        End Property

        '  A List of Accessories of each Branch on the Primary Ports Pairs
        Public ReadOnly Property PrimaryAccessoryLists() As PipeAccessoryCollection()
            Get
                ' With a model only the first PrimaryPortsCount lists are returned, which relies
                ' on the backing list having been grown at least that far, otherwise indexing
                ' throws; without a model the whole backing list is returned.
                Dim accLists As New List(Of PipeAccessoryCollection)
                If Me.Model Is Nothing Then
                    accLists.AddRange(Me._MainAccessoryLists)
                Else
                    For i As Integer = 0 To Me.PrimaryPortsCount - 1
                        accLists.Add(Me._MainAccessoryLists(i))
                    Next
                End If
                Return accLists.ToArray
            End Get
        End Property

        '  A List of Accessories of each Branch on the Secondary Ports Pairs
        Public ReadOnly Property SecondaryAccessoryLists() As PipeAccessoryCollection()
            Get
                ' Same clipping as PrimaryAccessoryLists, using SecondaryPortsCount; lists beyond
                ' that count stay in the backing list but are not exposed here.
                Dim accLists As New List(Of PipeAccessoryCollection)
                If Me.Model Is Nothing Then
                    accLists.AddRange(Me._SecondaryAccessoryLists)
                Else
                    For i As Integer = 0 To Me.SecondaryPortsCount - 1
                        accLists.Add(Me._SecondaryAccessoryLists(i))
                    Next
                End If
                Return accLists.ToArray
            End Get
        End Property
        ''' <summary>
        ''' AccessoryLists for main pipe branches of manifold ports. (Used for display in Grids. Do not use for other purposes)
        ''' </summary>
        Public ReadOnly Property RawPrimaryAccessoryLists() As ExtendedList(Of PipeAccessoryCollection)
            Get
                ' Returns the live backing list, unclipped, so grid edits change this manifold
                ' directly.
                Return Me._MainAccessoryLists
            End Get
        End Property
        ''' <summary>
        ''' AccessoryLists for secondary pipe branches of manifold ports. (Used for display or modification in Grids. Do not use for other purposes)
        ''' </summary>
        Public Property RawSecondaryAccessoryLists() As TList(Of PipeAccessoryCollection)
            Get
                Return Me._SecondaryAccessoryLists
            End Get
            Set(ByVal value As TList(Of PipeAccessoryCollection))
                ' Replaces the backing list without resizing; its count is adjusted on the next
                ' AddOrRemoveAccessoriesList call.
                Me._SecondaryAccessoryLists = value
            End Set
        End Property

        Public Function GetAllAccessories() As IEnumerable(Of PipeAccessory)
            ' Flattens every exposed collection into one materialized list, primary accessories
            ' first.
            Return Me.ListsWithAccessories.SelectMany(Function(l) l).ToList
        End Function

        '  A List of Accessories of each Branch on the Primary OR Secondary Ports Pairs
        Public Overridable ReadOnly Property ListsWithAccessories() As IEnumerable(Of PipeAccessoryCollection) Implements IPipeConnectableWithAccessories.ListsWithAccessories
            Get
                ' Primary lists come first and secondary second, both already clipped to the
                ' current port counts.
                Dim accLists As New ExtendedList(Of PipeAccessoryCollection)
                accLists.AddRange(Me.PrimaryAccessoryLists)
                accLists.AddRange(Me.SecondaryAccessoryLists)
                Return accLists
            End Get
        End Property

        '  A list of pipe links characterizing the manifold.
        Public ReadOnly Property PipeLinks() As PipeLinkCollection Implements IPipeConnectableElement.PipeLinks
            Get
                ' Returns the live collection, which UpdateGeometry clears and refills.
                Return Me._PipeLinks
            End Get
        End Property

        ''' <summary>
        ''' Matches the pipe by reference and returns that link's name, or an empty string when no
        ''' link holds the pipe.
        ''' </summary>
        Public Function GetConnectionPortName(pipe As ConnectionPipe) As String
            For Each pl As PipeLink In Me.PipeLinks
                If pl.Pipe Is pipe Then Return pl.Name
            Next
            Return String.Empty
        End Function

        ''' <summary>
        ''' Matches the port object by reference, so only the port instances stored in the links are
        ''' found; Nothing when none matches.
        ''' </summary>
        Public Function GetPipeLink(elementPort As ConnectionPort) As PipeLink Implements IPipeConnectableElement.GetPipeLink
            For Each pl As PipeLink In Me.PipeLinks
                If pl.PortOnElement Is elementPort Then Return pl
            Next
            Return Nothing
        End Function


        Public Function GetConnectionPoints(status As ConnectionPoint.Status, pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint) Implements IPipeConnectableElement.GetConnectionPoints
            ' Port coordinates include Floor.Elevation through ElementMatrix, and GetPoints
            ' receives that elevation negated.
            Return Me.PipeLinks.GetPoints(status, pairing, -Me.Floor.Elevation)
        End Function

        Public Function GetConnectionPorts() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableElement.GetConnectionPorts
            Return Me.PipeLinks.GetPorts()
        End Function

        ''' <summary>
        ''' First throws InvalidOperationException when no unconnected point of the kind exists, so
        ''' callers must know a free port is left; the following finders behave the same way.
        ''' </summary>
        Public Function GetFirstUnconnectedPrimaryPortsPairedPoint() As ConnectionPoint
            Dim pts = GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired)
            Dim pt = pts.First(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts)
            Return pt
        End Function

        Public Function GetFirstUnconnectedSecondaryPortsPairedPoint() As ConnectionPoint
            Dim pts = GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired)
            Dim pt = pts.First(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts)
            Return pt
        End Function

        ''' <summary>
        ''' Single (unpaired) points are searched here, filtered by secondary port type and the
        ''' fluid running in them.
        ''' </summary>
        Public Function GetFirstUnconnectedSecondaryPortsDomesticColdPoint() As ConnectionPoint
            Dim pts = GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single)
            Dim pt = pts.First(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts AndAlso p.PipeFluid = PipeRunningFluid.DomesticColdWater)
            Return pt
        End Function
        Public Function GetFirstUnconnectedSecondaryPortsDomesticHotPoint() As ConnectionPoint
            Dim pts = GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single)
            Dim pt = pts.First(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts AndAlso p.PipeFluid = PipeRunningFluid.DomesticHotWater)
            Return pt
        End Function
        Public Function GetFirstUnconnectedSecondaryPortsSupplyPoint() As ConnectionPoint
            Dim pts = GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single)
            Dim pt = pts.First(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts AndAlso p.PipeFluid = PipeRunningFluid.HeatingWaterSupply)
            Return pt
        End Function
        Public Function GetFirstUnconnectedSecondaryPortsReturnPoint() As ConnectionPoint
            Dim pts = GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single)
            Dim pt = pts.First(Function(p) p.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts AndAlso p.PipeFluid = PipeRunningFluid.HeatingWaterReturn)
            Return pt
        End Function

        '  A List with all Primary and Secondary Ports on the Model of that Manifold
        Public Function GetConnectionPortsOnModel() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableWithAccessories.GetConnectionPortsOnModel
            ' Primary ports come first, then secondary inlets, then secondary outlets.
            Dim tmp As New List(Of ConnectionPort)
            tmp.AddRange(Me.GetPrimaryConnectionPorts)
            tmp.AddRange(Me.GetSecondaryConnectionPorts)
            Return tmp
        End Function
        '  A List with Primary Ports on the Model of that Manifold
        Public Function GetPrimaryConnectionPorts() As IEnumerable(Of ConnectionPort)
            ' Ports are taken from the model for the current missing-port and header settings,
            ' coloured by project kind (hot/cold for sanitary, supply/return otherwise), and moved
            ' into building space with ElementMatrix.
            Dim l As New ExtendedList(Of ConnectionPort)
            Dim pipeSettings As PipeSettings = Me.Project.PipeSettings
            Dim hotColor As Color = If(IsSanitary, pipeSettings.DomesticHotWaterFluidColor, pipeSettings.HeatingWaterSupplyFluidColor)
            Dim coldColor As Color = If(IsSanitary, pipeSettings.DomesticColdWaterFluidColor, pipeSettings.HeatingWaterReturnFluidColor)
            For Each cp As ConnectionPort In Model.PrimaryConnectionPorts(Me.Building.LengthUnit, NoOfMissingHotPorts, NoOfHeaders, hotColor, coldColor, IsSanitary)
                l.Add(cp.GetNewTransformed(Me.ElementMatrix))
            Next
            Return l
        End Function

        '  A List with Inlet or Outlet Primary Ports on the Model of that Manifold
        Private Function GetPrimaryConnectionPorts(direction As ModelConnection.Directions) As IEnumerable(Of ConnectionPort)
            ' Filters the full primary set by flow direction; the result is evaluated lazily on
            ' each enumeration.
            Return Me.GetPrimaryConnectionPorts.Where(Function(item) item.FlowDirection = direction)
        End Function

        '  A List with Secondary Ports on the Model of that Manifold
        Public Function GetSecondaryConnectionPorts() As IEnumerable(Of ConnectionPort)
            ' Inlets are listed before outlets, which the non-sanitary link builder depends on
            ' when it pairs list i with list inletCount+i.
            Dim l As New List(Of ConnectionPort)
            l.AddRange(GetSecondaryConnectionPorts(ModelConnection.Directions.Inlet))
            l.AddRange(GetSecondaryConnectionPorts(ModelConnection.Directions.Outlet))
            Return l
        End Function

        '  A List with Inlet or Outlet Secondary Ports on the Model of that Manifold
        Private Function GetSecondaryConnectionPorts(direction As ModelConnection.Directions) As IEnumerable(Of ConnectionPort)
            ' The splitter geometry uses half of the model's DIM_L3 as spacing and a drop of 45
            ' model dimension units, both converted to the building's length unit.
            Dim tmpAlpha As Double = VelmeMex.Geometry.Angle.DToR(Me.Angle)
            Dim tmpDLrz As Double = Units.ConvertDimensionsToLength(Model.DIM_L3, Building.LengthUnit) / 2.0
            Dim tmpL As Double = Units.ConvertDimensionsToLength(45, Building.LengthUnit)

            Dim pipeSettings As PipeSettings = Me.Project.PipeSettings
            Dim hotColor As Color = If(IsSanitary, pipeSettings.DomesticHotWaterFluidColor, pipeSettings.HeatingWaterSupplyFluidColor)
            Dim coldColor As Color = If(IsSanitary, pipeSettings.DomesticColdWaterFluidColor, pipeSettings.HeatingWaterReturnFluidColor)

            Dim l As New List(Of ConnectionPort)
            ' Only ports whose flow direction matches are kept, each moved into building space
            ' before any splitter offset is applied.
            Dim ports = Model.SecondaryConnectionPorts(Building.LengthUnit, NoOfMissingHotPorts, NoOfHeaders, hotColor, coldColor, IsSanitary)
            For Each p In ports
                If p.FlowDirection = direction Then
                    Dim d = p.GetNewTransformed(Me.ElementMatrix)
                    If Me.IsSplitterElement Then
                        ' A splitter produces two ports per model port, shifted sideways by a
                        ' quarter of DIM_L3 to either side along the manifold angle and lowered by
                        ' the splitter drop; e.g. a half-spacing of 0.05 puts them 0.025 each
                        ' side.
                        d.DirectionVector = d.DirectionVector.GetDisplaced(tmpAlpha, tmpDLrz / 2)
                        d.DirectionVector.FromPoint.Z -= tmpL
                        d.DirectionVector.ToPoint.Z -= tmpL
                        l.Add(d)
                        d = p.GetNewTransformed(Me.ElementMatrix)
                        ' The second port of the pair is shifted the opposite way (angle plus π),
                        ' so each pair occupies two consecutive entries, which GetSketch3D relies
                        ' on when stepping by 2.
                        d.DirectionVector = d.DirectionVector.GetDisplaced(tmpAlpha + Math.PI, tmpDLrz / 2)
                        d.DirectionVector.FromPoint.Z -= tmpL
                        d.DirectionVector.ToPoint.Z -= tmpL
                        l.Add(d)
                    Else
                        l.Add(d)
                    End If
                End If
            Next
            Return l
        End Function

        Public ReadOnly Property AccessoriesFilter() As IPipeAccessoryFamilyFilter Implements IPipeConnectableWithAccessories.AccessoriesFilter
            Get
                ' Builds a fresh filter on each read listing the accessory functions and shapes
                ' allowed on manifold branches; only one-way and two-way shapes are offered.
                Dim fvv As New GenericPipeAccessoryFilter
                fvv.Functions.AddRange(New PipeAccessoryTable.PrimaryFunction() {PipeAccessoryTable.PrimaryFunction.PipeUnions, _
                                             PipeAccessoryTable.PrimaryFunction.PipeFittings, _
                                             PipeAccessoryTable.PrimaryFunction.BallValve, _
                                             PipeAccessoryTable.PrimaryFunction.GateValve, _
                                             PipeAccessoryTable.PrimaryFunction.GlobalValve, _
                                             PipeAccessoryTable.PrimaryFunction.SafetyValve, _
                                             PipeAccessoryTable.PrimaryFunction.AutomaticAirVentValve, _
                                             PipeAccessoryTable.PrimaryFunction.AutomaticFillUnit, _
                                             PipeAccessoryTable.PrimaryFunction.SupplyManifold, _
                                             PipeAccessoryTable.PrimaryFunction.ReturnManifold, _
                                             PipeAccessoryTable.PrimaryFunction.ManifoldAccessories, _
                                             PipeAccessoryTable.PrimaryFunction.StaticBalancingValve, _
                                             PipeAccessoryTable.PrimaryFunction.CheckValve, _
                                             PipeAccessoryTable.PrimaryFunction.Filter, _
                                             PipeAccessoryTable.PrimaryFunction.Thermometer, _
                                             PipeAccessoryTable.PrimaryFunction.Manometer, _
                                             PipeAccessoryTable.PrimaryFunction.EnergyMeter, _
                                             PipeAccessoryTable.PrimaryFunction.SystemDraining, _
                                             PipeAccessoryTable.PrimaryFunction.HydraulicSeparator})
                fvv.NumberOfWays.AddRange(New PipeAccessoryTable.NoOfWaysAndShape() {PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY, _
                                                  PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_135deg, _
                                                  PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg, _
                                                  PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg_ADAPTER, _
                                                  PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_ADAPTER, _
                                                  PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_EQUAL, _
                                                  PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER})

                Return fvv
            End Get
        End Property

        Public Function GetIncomingPipes() As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetIncomingPipes
            ' Incoming pipes end at this manifold and outgoing ones start here; both are
            ' materialized lists taken from ConnectedPipes.
            Return ConnectedPipes.Where(Function(p) p.ToElement Is Me).ToList
        End Function

        Public Function GetOutgoingPipes() As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetOutgoingPipes
            Return ConnectedPipes.Where(Function(p) p.FromElement Is Me).ToList
        End Function

        ''' <summary>
        ''' Incoming pipes come before outgoing ones, and excluded pipes are skipped by Contains; a
        ''' Nothing exclusion list is treated as empty.
        ''' </summary>
        Public Function GetConnectedPipes(Optional excludedPipes As IEnumerable(Of ConnectionPipe) = Nothing) As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetConnectedPipes
            Dim l As New ExtendedList(Of ConnectionPipe)
            If excludedPipes Is Nothing Then excludedPipes = New List(Of ConnectionPipe)
            For Each p In GetIncomingPipes()
                If Not excludedPipes.Contains(p) Then l.Add(p)
            Next
            For Each p In GetOutgoingPipes()
                If Not excludedPipes.Contains(p) Then l.Add(p)
            Next
            Return l
        End Function

        '  A List with Routes connect with this Manifold
        Public Function GetDistinctPipeRoutes() As IEnumerable(Of PipeRoute) Implements IPipeConnectableElement.GetDistinctPipeRoutes
            ' Incoming routes come before outgoing routes in the result.
            Dim l As New ExtendedList(Of PipeRoute)
            If Me.IncomingPipeRoutes.Count > 0 Then l.AddRange(Me.IncomingPipeRoutes)
            l.AddRange(Me.OutgoingPipeRoutes)
            Return l
        End Function

        '  The type of Hydronic node who belong this conectable element
        '  Junction, Manifold, Common Collector
        Public Function GetHydronicNodeType(Optional fluid As PipeRunningFluid = PipeRunningFluid.Undefined) As HydronicNodeTypes Implements IPipeConnectableElement.GetHydronicNodeType
            ' Reported as a junction for every fluid, so the fluid argument has no effect.
            Return HydronicNodeTypes.Junction
        End Function


        '  The Pipe Min Diameter from symbol table 
        '  for auto sizing
        Public ReadOnly Property PipeDmin As Double Implements IPipeConnectableElement.PipeDmin
            Get
                ' Minimum diameter for auto sizing comes from the project's pipe settings, the
                ' same for every manifold.
                Return DirectCast(Me.Project, IProjectWithPiping).PipeSettings.DminMan
            End Get
        End Property

        ''' <summary>
        ''' Scans every route in the project on each read, so cost grows with the project; the
        ''' Contains check keeps a route listed twice in the project from appearing twice here.
        ''' </summary>
        Public ReadOnly Property OutgoingDHWPipeRoutes As IList(Of PipeRoute)
            Get
                Dim l As New List(Of PipeRoute)
                For Each pr As PipeRoute In Me.Project.PipeRoutes
                    If l.Contains(pr) Then Continue For
                    If pr.FromElement Is Me AndAlso pr.PipeFluid = PipeRunningFluid.DomesticHotWater Then l.Add(pr)
                Next
                Return l
            End Get
        End Property
        Public ReadOnly Property OutgoingDCWPipeRoutes As IList(Of PipeRoute)
            Get
                Dim l As New List(Of PipeRoute)
                For Each pr As PipeRoute In Me.Project.PipeRoutes
                    If l.Contains(pr) Then Continue For
                    If pr.FromElement Is Me AndAlso pr.PipeFluid = PipeRunningFluid.DomesticColdWater Then l.Add(pr)
                Next
                Return l
            End Get
        End Property
        ''' <summary>
        ''' Same scan without a fluid filter, so it includes hot, cold, supply and return routes
        ''' alike; Calculate and RiserRequiredWidth read this.
        ''' </summary>
        Public ReadOnly Property OutgoingPipeRoutes As IList(Of PipeRoute)
            Get
                Dim l As New List(Of PipeRoute)
                For Each pr As PipeRoute In Me.Project.PipeRoutes
                    If l.Contains(pr) Then Continue For
                    If pr.FromElement Is Me Then l.Add(pr)
                Next
                Return l
            End Get
        End Property
        ''' <summary>
        ''' Keeps only outgoing routes owned by a pipe attached to one of this manifold's links,
        ''' ordered as the links are; with no links it returns all outgoing routes.
        ''' </summary>
        Public ReadOnly Property OutgoingPipeRoutes_old As IList(Of PipeRoute)
            Get
                Dim l As New List(Of PipeRoute)
                For Each pr As PipeRoute In Me.Project.PipeRoutes
                    If l.Contains(pr) Then Continue For
                    If pr.FromElement Is Me Then l.Add(pr)
                Next

                Dim l2 As New List(Of PipeRoute)
                If Me.PipeLinks Is Nothing OrElse Me.PipeLinks.Count = 0 Then
                    l2 = l
                Else
                    For Each pl As PipeLink In Me.PipeLinks
                        If pl.Pipe Is Nothing Then Continue For
                        If l2.Contains(pl.Pipe.PipeRoute) OrElse Not l.Contains(pl.Pipe.PipeRoute) Then Continue For
                        l2.Add(pl.Pipe.PipeRoute)
                    Next
                End If

                Return l2
            End Get
        End Property

        '  Εισερχόμενα πλαίσια από το Κλαδί Ανόδου
        Public ReadOnly Property IncomingPipeRoute() As PipeRoute
            Get
                ' Returns the first route in project order that ends here and is a riser branch,
                ' or Nothing; the manual-flow setters push values into it.
                For Each pr As PipeRoute In Me.Project.PipeRoutes
                    If pr.ToElement Is Me AndAlso pr.RouteType = PipeRoute.RouteTypes.RiserBranch Then Return pr
                Next
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property IncomingPipeRoutes() As IEnumerable(Of PipeRoute)
            Get
                ' Lazily filtered, so each enumeration rescans the project's routes.
                Return Me.Project.PipeRoutes.Where(Function(pr) pr.ToElement Is Me)
            End Get
        End Property

        Public ReadOnly Property IncomingDCWPipeRoute() As PipeRoute
            Get
                ' Takes the first cold-water route ending here of any route type, unlike
                ' IncomingPipeRoute, which requires a riser branch.
                Return Me.Project.PipeRoutes.FirstOrDefault(Function(pr) pr.ToElement Is Me AndAlso pr.PipeFluid = PipeRunningFluid.DomesticColdWater)
            End Get
        End Property

        Public ReadOnly Property IncomingDHWPipeRoute() As PipeRoute
            Get
                Return Me.Project.PipeRoutes.FirstOrDefault(Function(pr) pr.ToElement Is Me AndAlso pr.PipeFluid = PipeRunningFluid.DomesticHotWater)
            End Get
        End Property

        Public ReadOnly Property ConnectedColumn() As RiserColumn
            Get
                ' Walks backwards from the incoming riser route breadth-first through
                ' PreviousPipeRoutes and returns the first route found with a riser column, so the
                ' nearest column upstream wins; processed routes are never expanded again, which
                ' stops loops.
                Dim firstPipeRoute = Me.IncomingPipeRoute
                If firstPipeRoute IsNot Nothing Then
                    ' find previous route with a column property not Nothing
                    Dim pipeRoutesQue As New Queue(Of PipeRoute)
                    Dim processedPipeRoutes As New List(Of PipeRoute)

                    pipeRoutesQue.Enqueue(firstPipeRoute)

                    While pipeRoutesQue.Count > 0
                        Dim currentPipeRoute As PipeRoute = pipeRoutesQue.Dequeue
                        processedPipeRoutes.Add(currentPipeRoute)
                        'check each starting point of the current routes and add the nest routes at the end of the que
                        For Each previousPipeRoute As PipeRoute In currentPipeRoute.PreviousPipeRoutes
                            If Not processedPipeRoutes.Contains(previousPipeRoute) Then pipeRoutesQue.Enqueue(previousPipeRoute)
                        Next
                        If currentPipeRoute.RiserColumn IsNot Nothing Then
                            Return currentPipeRoute.RiserColumn
                        End If
                    End While
                End If
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property ConnectedPipes As IList(Of ConnectionPipe)
            Get
                ' Scans every element of the building on each read; IsSubclassOf matches types
                ' derived from ConnectionPipe, and the pipe must start or end at this manifold.
                Return Me.Building.Elements.Where(Function(e) e.GetType.IsSubclassOf(GetType(ConnectionPipe))).Cast(Of ConnectionPipe).Where(Function(p) p.FromElement Is Me OrElse p.ToElement Is Me).ToList
            End Get
        End Property

        ''' <summary>
        ''' Compares only X and Y: an outgoing pipe occupies its first vertex and an incoming pipe
        ''' its last.
        ''' </summary>
        Public Function IsPortPointOccupied(p As Point) As Boolean
            For Each pipe In Me.ConnectedPipes
                If pipe.FromElement Is Me AndAlso pipe.Polyline.FirstVertex.Equals2D(p) Then Return True
                If pipe.ToElement Is Me AndAlso pipe.Polyline.LastVertex.Equals2D(p) Then Return True
            Next
            Return False
        End Function


        '  The columns to show in Grids
        Public Shared ReadOnly Property GridVisibleColumns() As String()
            Get
                ' Entries are property paths resolved on this class, so renaming a property must
                ' be reflected here.
                Return New String() {"Name", "Floor.Name", "FlatName", "G", "GModeManually", "ModelBrandName", "ModelSeriesName", "ModelTable.Name", _
                                     "Model.Name", "SketchTagIn2D", "TagText", "TagTextHeight", "Point.X", "Point.Y", "Elevation", "Angle"}
            End Get
        End Property

        '  The Groups of Properties to show in Grids
        Public Shared Function GridGroupProperties() As List(Of Triple(Of String, String(), System.Drawing.Color))
            ' Each group name is looked up in the shared grid colour dictionary, so a group added
            ' here needs a matching key there.
            Dim colors = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary()
            Dim l As New List(Of Triple(Of String, String(), System.Drawing.Color))
            l.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupBasicData", New String() {"Name", "FlatName", "Floor.Name", "GModeManually", "G"}, colors("GridGroupBasicData")))
            l.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupBIMModelData", New String() {"ModelBrandName", "ModelSeriesName", "ModelTable.Name", "Model.Name"}, colors("GridGroupBIMModelData")))
            l.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupLegendBox", New String() {"SketchTagIn2D", "TagText", "TagTextHeight"}, colors("GridGroupLegendBox")))
            l.Add(New Triple(Of String, String(), System.Drawing.Color)("GridGroupFloorplan", New String() {"Point.X", "Point.Y", "Elevation", "Angle"}, colors("GridGroupFloorplan")))
            Return l
        End Function

        ''' <summary>
        ''' Sanitary grid columns; names must match the public properties of this class, including
        ''' the route and flow-rate properties below.
        ''' </summary>
        Public Shared Function GetGridVisibleProperties() As List(Of String)
            Dim vc() As String =
                        {"Name", "ModelTableName", "ModelName", "Floor.Name", "FlatName",
                        "SumQr_DHW", "Qs_DHW", "f_DHW",
                        "SumQr_DCW", "Qs_DCW", "f_DCW",
                        "DHWPipeRouteName", "DHWPipeRouteModel", "DHWPipeRouteV", "DCWPipeRouteName", "DCWPipeRouteModel", "DCWPipeRouteV"}

            Return vc.ToList()
        End Function
        ''' <summary>
        ''' Groups the sanitary columns, alternating two colours between consecutive groups.
        ''' </summary>
        Public Shared Function GetGridGroupProperties() As List(Of Triple(Of String, String(), Color))
            Dim l As New List(Of Triple(Of String, String(), Color))
            l.Add(New Triple(Of String, String(), Color)("GroupBasicData", New String() {"Name", "ModelTableName", "ModelName", "Floor.Name", "FlatName"}, Color.Azure))
            l.Add(New Triple(Of String, String(), Color)("GroupDHWFlowRates", New String() {"SumQr_DHW", "Qs_DHW", "f_DHW"}, Color.AntiqueWhite))
            l.Add(New Triple(Of String, String(), Color)("GroupDCWFlowRates", New String() {"SumQr_DCW", "Qs_DCW", "f_DCW"}, Color.Azure))
            l.Add(New Triple(Of String, String(), Color)("GroupDHWPipeRoutes", New String() {"DHWPipeRouteName", "DHWPipeRouteModel", "DHWPipeRouteV"}, Color.AntiqueWhite))
            l.Add(New Triple(Of String, String(), Color)("GroupDCWPipeRoutes", New String() {"DCWPipeRouteName", "DCWPipeRouteModel", "DCWPipeRouteV"}, Color.Azure))

            Return l
        End Function
        Public ReadOnly Property DHWPipeRouteName() As String
            Get
                ' Null propagation returns Nothing when there is no incoming hot route.
                Return Me.IncomingDHWPipeRoute?.Name
            End Get
        End Property

        Public ReadOnly Property DHWPipeRouteModel() As String
            Get
                ' The whole chain short-circuits to Nothing when there is no incoming hot route.
                Return Me.IncomingDHWPipeRoute?.Model.Name
            End Get
        End Property

        Public ReadOnly Property DHWPipeRouteV() As Double
            Get
                ' Velocity of the incoming hot route, or 0 when none exists.
                Return If(Me.IncomingDHWPipeRoute IsNot Nothing, Me.IncomingDHWPipeRoute.V, 0)
            End Get
        End Property

        Public ReadOnly Property DCWPipeRouteName() As String
            Get
                Return Me.IncomingDCWPipeRoute?.Name
            End Get
        End Property

        Public ReadOnly Property DCWPipeRouteModel() As String
            Get
                Return Me.IncomingDCWPipeRoute?.Model.Name
            End Get
        End Property

        Public ReadOnly Property DCWPipeRouteV() As Double
            Get
                Return If(Me.IncomingDCWPipeRoute IsNot Nothing, Me.IncomingDCWPipeRoute.V, 0)
            End Get
        End Property

        ' The relative Matrix of this Element
        Public ReadOnly Property ElementMatrix(Optional LimitOn2D As Boolean = False) As Matrix
            Get
                ' Rotates by the angle around Z and then translates to the insertion point; full
                ' mode raises Z by Elevation plus Floor.Elevation, e.g. Z 0, elevation 0.5 and
                ' floor 3 give 3.5, while the 2D mode keeps Point.Z.
                Dim m As New Matrix
                Dim tmpInsP As New Point(Point)
                If Not LimitOn2D Then tmpInsP.Z += (Elevation + Floor.Elevation)

                m.RotateZMatrix(Geometry.Angle.DToR(Angle))
                m.TranslateMatrix(tmpInsP.TogPoint())

                Return m
            End Get

        End Property

        '  The Planar Position of that Manifold
        Public Property Point() As Point
            Get
                ' Returns and stores the live instance without copying, unlike TagPoint, so
                ' Displace and callers move the manifold by mutating it.
                Return _Point
            End Get
            Set(value As Point)
                _Point = value
            End Set
        End Property

        '  The Offset from Floor
        Public Property Elevation() As Double
            Get
                Return _Elevation.Value
            End Get
            Set(value As Double)
                _Elevation.Value = value
            End Set
        End Property

        Public ReadOnly Property f_DHW() As Double
            Get
                ' Peak-to-sum ratio, e.g. ΣQr 2 and Qs 0.8 give 0.4; when ΣQr is zero or negative
                ' the ratio is 1.
                Return If(SumQr_DHW > 0, Qs_DHW / SumQr_DHW, 1)
            End Get
        End Property

        Public Property BuildingKindAndCurve() As String
            Get
                Return _BuildingKindAndCurve.Value
            End Get
            Set(ByVal value As String)
                _BuildingKindAndCurve.Value = value
            End Set
        End Property

        Public ReadOnly Property Qs_DHW() As Double
            Get
                Dim cvPath As String = ""
                ' Each read runs the peak-flow lookup for the project's building kind and also
                ' overwrites BuildingKindAndCurve, so grids and f_DHW change that field just by
                ' reading.
                Dim retval = Piping.Calculations.Hydraulics.GetPeakFlowRateFromSumFlowRateAnyUnit(Project.BuildingKind, SumQr_DHW, Project.Units.Unit_WaterFlowRate, cvPath)
                BuildingKindAndCurve = cvPath
                Return retval
            End Get
        End Property

        Public ReadOnly Property f_DCW() As Double
            Get
                Return If(SumQr_DCW > 0, Qs_DCW / SumQr_DCW, 1)
            End Get
        End Property

        Public ReadOnly Property Qs_DCW() As Double
            Get
                Dim cvPath As String = ""
                ' Same lookup for cold water; whichever of Qs_DHW or Qs_DCW was read last decides
                ' BuildingKindAndCurve.
                Dim retval = Piping.Calculations.Hydraulics.GetPeakFlowRateFromSumFlowRateAnyUnit(Project.BuildingKind, SumQr_DCW, Project.Units.Unit_WaterFlowRate, cvPath)
                BuildingKindAndCurve = cvPath
                Return retval
            End Get
        End Property

        ' The Manifold Model Width
        Public ReadOnly Property Width() As Double
            Get
                ' With a model, width is its DIM_L0 plus DIM_L12 in the building's length unit;
                ' without one, 0.7 is used.
                Return If(Me.Model Is Nothing, 0.7, Units.ConvertDimensionsToLength(Me.Model.DIM_L0 + Me.Model.DIM_L12, Me.Building.LengthUnit))
            End Get
        End Property

        Public ReadOnly Property DCWFullText() As String
            Get
                Dim unitDesc As String = Units.UnitConverter.GetUnitDescription(Project.Units.Unit_WaterFlowRate)
                ' Sanitary text shows ΣQr, Qs and f for cold water in the project's flow unit;
                ' other projects show only G.
                If IsSanitary Then
                    Return String.Format("ΣQr,κνχ={0:N2} {1} , Qs={2:N2} {3} ,  f=Qs/ΣQr={4:N2}", SumQr_DCW, unitDesc, Qs_DCW, unitDesc, f_DCW)
                Else
                    Return String.Format("G={0:N2} {1}", G, unitDesc)
                End If
            End Get
        End Property

        Public ReadOnly Property DHWFullText() As String
            Get
                ' Non-sanitary projects have no hot-water summary, so the text is empty.
                If IsSanitary Then
                    Dim unitDesc As String = Units.UnitConverter.GetUnitDescription(Project.Units.Unit_WaterFlowRate)
                    Return String.Format("ΣQr,ζνχ={0:N2} {1} , Qs={2:N2} {3} ,  f=Qs/ΣQr={4:N2}", SumQr_DHW, unitDesc, Qs_DHW, unitDesc, f_DHW)
                Else
                    Return ""
                End If
            End Get
        End Property


        '  The dimension of Depth of the Manifold
        Public Property Depth() As Double
            Get
                ' Reads from the model when one exists; the stored value written by the setter
                ' then has no effect on geometry.
                Return If(Model Is Nothing, _Depth.Value, Units.ConvertDimensionsToLength(Model.DIM_L2 + Model.DIM_L10, Me.Building.LengthUnit))
            End Get
            Set(ByVal Value As Double)
                _Depth.Value = Value
            End Set
        End Property

        '  The dimension of Angle of the Manifold
        Public Property Angle() As Double
            Get
                Return _Angle.Value
            End Get
            Set(value As Double)
                _Angle.Value = value
            End Set
        End Property

        '  The dimension of Ports Offset of the Manifold Model
        Public ReadOnly Property PortsOffset() As Double
            Get
                ' Without a model a default of 0.025 length base units is converted to the
                ' building's unit; with a model DIM_L3 is used.
                Return If(Model Is Nothing, Units.UnitConverter.Convert(0.025, Units.Measures.Length, Building.LengthUnit), Units.ConvertDimensionsToLength(Model.DIM_L3, Me.Building.LengthUnit))
            End Get
        End Property

        '  The 2D representation of the Manifold
        Public ReadOnly Property PolyLine() As Geometry.Polyline
            Get
                ' Builds the footprint rectangle from Point, centred across depth: e.g. angle 0,
                ' Point (0,0), depth 0.1 and width 0.7 give corners (0,-0.05), (0,0.05),
                ' (0.7,0.05), (0.7,-0.05).
                Dim tmpAlpha As Double = Geometry.Angle.DToR(Angle)
                Dim el As Point = Point.Polar(tmpAlpha - Math.PI / 2, Depth / 2)
                Dim et As Point = el.Polar(tmpAlpha + Math.PI / 2, Depth)
                Dim er As Point = et.Polar(tmpAlpha, Width)
                Dim eb As Point = el.Polar(tmpAlpha, Width)
                Dim tmp As New Geometry.Polyline({el, et, er, eb})
                tmp.IsClosed = True
                Return tmp
            End Get
        End Property

        '  Displace the Manifold
        Public Overrides Sub Displace(ByVal DisplacementVector As Line)
            ' Moves the insertion point in place; bounding box and pipe links keep their old
            ' positions until UpdateGeometry runs.
            Me.Point.Displace(DisplacementVector)
        End Sub

        '  Check if a Point is "into" the Manifold
        Public Overrides Function IsPointInside(ByVal p As Point, _
         Optional ByVal Threshold As Double = 0.05) As Boolean
            ' Tests against the footprint rectangle only; Threshold is not used.
            Return Me.PolyLine.Includes(p)
        End Function

        '  Check if the Manifold overlaps with other Element
        Public Overrides Function Overlaps(ByVal other As Element) As Geometry.Polyline
            ' Always reports no overlap with other elements.
            Return Nothing
        End Function

        '  Update the Element's BoundingBox
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            ' The bounding box is refreshed even without a model; links need a model, and
            ' non-sanitary link building assumes the accessory lists are already sized.
            Me._BoundingBox = New Box(Me.PolyLine)
            If Me.Model Is Nothing Then Return
            If IsSanitary Then
                AddOrRemoveAccessoriesList()
                InitializePipeLinksSanitary() 'Leave right after the 'Me.AddOrRemoveAccessoriesList()' command
            Else
                InitializePipeLinksNonSanitary()
            End If
        End Sub

        ''' <summary>
        ''' Links each primary inlet port to the primary list at the same index, then each secondary
        ''' outlet to the secondary list at the same index, and lets CreatePairs pair them up
        ''' afterwards.
        ''' </summary>
        Private Sub InitializePipeLinksSanitary()
            _PipeLinks.Clear()
            Dim lists = Me.PrimaryAccessoryLists
            ' Sanitary links use only the inlet direction for primary ports and only outlets for
            ' secondary ports; the other directions get no link.
            Dim ports = Me.GetPrimaryConnectionPorts(ModelConnection.Directions.Inlet).ToList
            For i As Integer = 0 To ports.Count - 1
                Dim port = ports(i)
                Dim pl As New PipeLink(Me, ports(i), lists(i))
                _PipeLinks.Add(pl)
            Next

            Dim as2Lists = Me.SecondaryAccessoryLists
            Dim outlets = Me.GetSecondaryConnectionPorts(ModelConnection.Directions.Outlet)

            For i As Integer = 0 To outlets.Count - 1
                Dim pipeOutput = outlets(i)
                Dim pl2 As New PipeLink(Me, outlets(i), as2Lists(i))
                _PipeLinks.Add(pl2)
            Next
            _PipeLinks.CreatePairs()
            _PipeLinks.UpdateGeometry()
        End Sub

        ''' <summary>
        ''' Creates inlet and outlet links in explicit pairs, passing the inlet link to its outlet
        ''' partner; lists are laid out inlets first then outlets, e.g. 2 primary pairs bind inlets
        ''' to lists 0 and 1 and outlets to lists 2 and 3.
        ''' </summary>
        Private Sub InitializePipeLinksNonSanitary()
            'heating manifold
            Me._PipeLinks.Clear()
            Dim accs1Lists = Me.PrimaryAccessoryLists
            Dim inlets = Me.GetPrimaryConnectionPorts(ModelConnection.Directions.Inlet)
            Dim outlets = Me.GetPrimaryConnectionPorts(ModelConnection.Directions.Outlet)

            For i As Integer = 0 To inlets.Count - 1
                Dim pl1 As New PipeLink(Me, inlets(i), accs1Lists(i))
                Dim pl2 As New PipeLink(Me, outlets(i), accs1Lists(inlets.Count + i), , pl1)
                Me._PipeLinks.AddRange({pl1, pl2})
            Next

            Dim as2Lists = Me.SecondaryAccessoryLists
            Dim inlets2 = Me.GetSecondaryConnectionPorts(ModelConnection.Directions.Inlet)
            Dim outlets2 = Me.GetSecondaryConnectionPorts(ModelConnection.Directions.Outlet)
            ' Secondary links follow the same layout, so the secondary list count must be twice
            ' the inlet count; a splitter doubles both.
            For i As Integer = 0 To inlets2.Count - 1
                Dim pl1 As New PipeLink(Me, inlets2(i), as2Lists(i))
                Dim pl2 As New PipeLink(Me, outlets2(i), as2Lists(inlets2.Count + i), , pl1)
                Me._PipeLinks.AddRange({pl1, pl2})
            Next
            ' Each link also finds the pipe joined at its port, so a port shows as connected and a route
            ' knows the port it starts from.
            Me._PipeLinks.UpdateGeometry(False, True)
        End Sub

        '  Gets if this Element is Curved 3D
        Public Overrides ReadOnly Property Curved3D() As Boolean
            Get
                ' Always reports a curved 3D element.
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Grips() As List(Of Architectural.Elements.aPoint)
            Get
                ' Offers a single label grip, and only while the tag is shown with non-blank text.
                Dim l As New List(Of Architectural.Elements.aPoint)
                If Me.SketchTagIn2D AndAlso Not String.IsNullOrWhiteSpace(Me.TagText) Then
                    l.Add(New Architectural.Elements.aPoint(Me.TagPoint, Me, Architectural.Elements.aPoint.PointType.LabelRelativeTextInputPoint))
                End If
                Return l
            End Get
        End Property

        '  Gets the Element's 2D Sketch
        Public Overrides Function GetSketch(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument, _
         ByVal selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Architectural.Sketches.Sketch
            ' Outline black with an off-white fill, green fill when selected; past and shadow
            ' sketch types replace both colours, overriding the selection colour.
            Dim p1color As Color = Color.Black
            Dim p2Color As Color = Color.AntiqueWhite
            If selected Then p2Color = Color.FromArgb(0, 255, 0)
            If sketchType = Sketcher2D.SketchType.Past Then p1color = Color.LightGray : p2Color = Color.White
            If sketchType = Sketcher2D.SketchType.ShadowOrMarking Then p1color = Color.Red : p2Color = Color.White
            Dim sk As New Architectural.Sketches.Sketch(Me)
            sk.Figures.AddRange(Me.Model.GetModel2DFigures(Document, Building.LengthUnit, p1color, p2Color, NoOfMissingHotPorts, NoOfHeaders, IsSanitary))

            ' Model figures are drawn in model space, so they are moved with the 2D matrix, which
            ' ignores elevation; the tag and port figures added later are already in plan
            ' coordinates.
            sk.TransformBy(ElementMatrix(True))

            If Me.SketchTagIn2D AndAlso Not String.IsNullOrWhiteSpace(Me.TagText) Then
                sk.Figures.AddRange(Util.GetTagFigures(Document, Me.FinalTagText, Me.TagTextHeight, Me.TagPoint, 0.0, Nothing, 6, 8))
            End If

            ' Port symbols are sized from a base length converted to the building's unit, using a
            ' smaller size for splitter secondary ports.
            Dim symbolSize As Double = Units.ConvertFromBaseUnit(0.0125, Me.Building.LengthUnit)
            ' Each port symbol shows whether a pipe is attached, through PortIsConnected.
            Dim primaryPorts As List(Of vdFigure) = Me.GetPrimaryConnectionPorts.SelectMany(Function(cp) cp.GetSketch2D(Document, symbolSize, 0.006, False, PortIsConnected(cp), True, True, Sketcher2D.SketchType.Past)).ToList
            sk.Figures.AddRange(primaryPorts)
            If Me.IsSplitterElement Then symbolSize = Units.ConvertFromBaseUnit(0.008, Me.Building.LengthUnit)
            Dim secondaryPorts As List(Of vdFigure) = Me.GetSecondaryConnectionPorts.SelectMany(Function(cp) cp.GetSketch2D(Document, symbolSize, 0.006, True, PortIsConnected(cp), True, True, Sketcher2D.SketchType.Past)).ToList
            sk.Figures.AddRange(secondaryPorts)


            ' Drawing Debug BoundingBoxes
            If Me.Building.ViewSettings.DebugBoundingBoxes Then
                Dim br As vdPolyline = CType(BoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red, , Polyline.ClosedFlagArgument.Closed), vdPolyline)
                br.Label = "099"
                sk.Figures.Add(br)
            End If
            sk.SetDrawOrder("019")

            primaryPorts.ForEach(Sub(f) f.Label = "023")  'primary
            secondaryPorts.ForEach(Sub(f) f.Label = "023")  'secondary

            Return sk
        End Function

        Private Function PortIsConnected(elementPort As ConnectionPort) As Boolean
            ' A port counts as connected only when its link exists and holds a pipe.
            Dim pl = PipeLinks.GetLinkByElementPort(elementPort)
            If pl IsNot Nothing AndAlso pl.Pipe IsNot Nothing Then Return True
            Return False
        End Function


        ' Gets the Element's 3D Sketch
        Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Architectural.Sketches.Sketch
            ' Combines the model body, the figures of every non-empty accessory list, flow arrows
            ' on ports that have no routes yet and one splitter body per splitter pair.
            Dim sk As New Architectural.Sketches.Sketch(Me)
            sk.Figures.AddRange(Me.GetSketch3DWithoutPipeAccessories(Document, selected, False, True).Figures)

            For Each aL As PipeAccessoryCollection In Me.PrimaryAccessoryLists
                If aL.Count > 0 Then
                    sk.Figures.AddRange(aL.Get3DFigures(Document, 0.0, True, Me.Building.ViewSettings.CylinderResolution, ViewTypes3D.AssemblyView))
                End If
            Next
            For Each aL As PipeAccessoryCollection In Me.SecondaryAccessoryLists
                If aL.Count > 0 Then
                    sk.Figures.AddRange(aL.Get3DFigures(Document, 0.0, True, Me.Building.ViewSettings.CylinderResolution, ViewTypes3D.AssemblyView))
                End If
            Next
            ' Arrows are drawn on primary ports only while no riser route enters, and on secondary
            ' ports only while no route leaves.
            If Me.IncomingPipeRoute Is Nothing Then
                For Each p As ConnectionPort In Me.GetPrimaryConnectionPorts
                    sk.Figures.AddRange(p.GetArrow3DFigures(Document, Me.Building.LengthUnit, Me.Building.ViewSettings.CylinderResolution))
                Next
            End If
            If Me.OutgoingPipeRoutes.Count = 0 Then
                For Each p As ConnectionPort In Me.GetSecondaryConnectionPorts
                    sk.Figures.AddRange(p.GetArrow3DFigures(Document, Me.Building.LengthUnit, Me.Building.ViewSettings.CylinderResolution))
                Next
            End If

            If IsSplitterElement Then
                Dim sps = GetSecondaryConnectionPorts()
                ' Splitter ports come in consecutive pairs, so stepping by 2 draws one splitter
                ' per pair from the first port of each; the port list is rebuilt for the loop
                ' bound.
                For i = 0 To GetSecondaryConnectionPorts.Count - 1 Step 2
                    sk.Figures.AddRange(GetSplitter3DFigures(Document, sps(i)))
                Next
            End If

            Return sk
        End Function

        ''' <summary>
        ''' Model figures are built in model space and moved with the full ElementMatrix, so 3D
        ''' placement includes elevation; selection recolours every pen green.
        ''' </summary>
        Public Function GetSketch3DWithoutPipeAccessories(document As vdDocument, selected As Boolean, AddArrows As Boolean, lAssemblyView As Boolean) As Architectural.Sketches.Sketch Implements IPipeConnectableWithAccessories.GetSketch3DWithoutPipeAccessories
            Dim sk As New Architectural.Sketches.Sketch(Me)
            sk.Figures.AddRange(Me.Model.GetModel3DFigures(document, Me.Building.LengthUnit, Me.Building.ViewSettings.ViewType3D, NoOfMissingHotPorts, NoOfHeaders, False, Me.Building.ViewSettings.CylinderResolution))
            If selected Then
                Dim selColor = Color.FromArgb(0, 255, 0)
                sk.Figures.ForEach(Sub(f As vdFigure) f.PenColor.SystemColor = selColor)
            End If

            sk.TransformBy(ElementMatrix)

            Return sk
        End Function

        ''' <summary>
        ''' Revolves a closed eight-point profile into a solid, sized from half of DIM_L3 and the
        ''' 45-unit splitter drop, both in the building's length unit.
        ''' </summary>
        Public Function GetSplitter3DFigures(doc As vdDocument, cp As ConnectionPort) As List(Of vdFigure)
            'Heating Manifold Splitter
            Dim l As New List(Of vdFigure)
            Dim DLrz As Double = Units.ConvertDimensionsToLength(Model.DIM_L3, Building.LengthUnit) / 2.0
            Dim splitterLength As Double = Units.ConvertDimensionsToLength(45, Building.LengthUnit)

            Dim DF As Double = DLrz / 2.0
            Dim DF2 As Double = DF / 2.0
            Dim DFB As Double = Units.ConvertDimensionsToLength(1, Building.LengthUnit)
            Dim L1 As Point = New Point(0, 0, 0).Polar(Geometry.Angle.DToR(180), DF + DFB)
            Dim L2 As Point = L1.Polar(Math.PI / 2, splitterLength * 0.3 + splitterLength * 0.2)
            Dim L3 As Point = L2.Polar(Geometry.Angle.DToR(0), DF2 * 2.3).Polar(Math.PI / 2, splitterLength * 0.2)
            Dim L4 As Point = L3.Polar(Math.PI / 2, splitterLength * 0.5)
            Dim L5 As Point = L4.Polar(Geometry.Angle.DToR(180), DFB)
            Dim L6 As Point = L5.Polar(-Math.PI / 2, splitterLength * 0.5)
            Dim L7 As Point = L6.Polar(Geometry.Angle.DToR(180), (DF - DFB) * 0.4).Polar(-Math.PI / 2, splitterLength * 0.2)
            Dim L8 As Point = L7.Polar(-Math.PI / 2, splitterLength * 0.3 + splitterLength * 0.2)

            Dim pl As New Geometry.Polyline({L1, L2, L3, L4, L5, L6, L7, L8})
            pl.IsClosed = True

            Dim alpha As Double = Geometry.Angle.DToR(Me.Angle)

            Dim m As New Matrix()
            ' The first port of a pair was shifted by DF along the manifold angle, so moving DF
            ' back along the opposite direction centres the body between the pair.
            m.TranslateMatrix(cp.DirectionVector.FromPoint.Polar(alpha - Math.PI, DF).TogPoint())

            l.Add(CommonSketches.GetPolyfaceFromRevolution(doc, pl, DF2, Building.ViewSettings.CylinderResolution, Color.FromArgb(50, 50, 50), m))

            Return l
        End Function

        ''' <summary>
        ''' Adds one item per accessory that has both a table and a model, then one for the manifold
        ''' itself, each with quantity 1; Model must be set.
        ''' </summary>
        Public Function GetQuantityEstimationItems() As List(Of Item) Implements ICountable.GetQuantityEstimationItems
            Dim l As New List(Of Item)
            Dim imgC As New Imaging.Cache(VelmeMex.Imaging.Cache.CachingModes.RevalidateOnLinkNameChange)
            For Each pac As PipeAccessoryCollection In Me.ListsWithAccessories
                For Each pa As PipeAccessory In pac
                    If pa.Table IsNot Nothing AndAlso pa.Model IsNot Nothing Then
                        l.Add(New Item(pa.Model, imgC.GetCachedImage("Accessories\" + pa.Table.Image), Me.Name, pa.Table.Name, pa.Model.ToString, 1.0, -1, 0.0, pa.Model.CatalogueNo))
                    End If
                Next
            Next
            l.Add(New Item(Me.Model, imgC.GetCachedImage(Me.Model.Table.Image), Me.Name, Me.Model.Table.Name, Me.Model.Name, 1.0, -1, 0.0, Me.Model.CatalogueNo))
            Return l
        End Function

        Public ReadOnly Property BoqGroupingKey() As String Implements IBoqGroupable.BoqGroupingKey
            Get
                ' Manifolds with the same model guid share a grouping key, so they are grouped
                ' together in bills of quantities.
                Return String.Concat(Me.Model.guid, " DrainageTee")
            End Get
        End Property

        ' Get a short description of the Floor
        Public Overloads Overrides ReadOnly Property ShortDescription() As String
            Get
                ' Name followed by the insertion point's short text.
                Return String.Format("{0}:{1}", Me.Name, Me.Point.ShortDescription)
            End Get
        End Property

        Public Function GetInstanceSchemaInfo(propertyName As String) As SchemaInfo Implements IHasInstanceSchemaInfos.GetInstanceSchemaInfo
            ' Any property name containing this text gets a range from 0 to the cold outlet count;
            ' that count throws outside sanitary projects.
            If propertyName.Contains("NoOfMissingHotPorts") Then
                Return SchemaInfo.GetSchemaInfo(, , , 0, ColdWaterOutletPortsCount, 1)
            End If
            Return Nothing
        End Function

        Public Sub ValidateAccessoryLists()
            Dim ve = Me._SecondaryAccessoryLists.All(Function(sa) sa.ElementPort IsNot Nothing)
            Dim re = Me.SecondaryAccessoryLists.All(Function(sa) sa.ElementPort IsNot Nothing)
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

        Public Function GetPointTooltip(point As ConnectionPoint) As String Implements IPipeConnectableElement.GetPointTooltip
            ' Among unconnected paired points with the same direction and fluid, a single match
            ' gets no index; otherwise the point's 1-based position is shown, e.g. the second of
            ' three gives "2/3".
            Dim pts = GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).Where(Function(pt) pt.FlowDirection = point.FlowDirection AndAlso pt.PipeFluid = point.PipeFluid).ToList
            If pts.Count = 1 Then Return String.Format("{0} {1}", point.FlowDescription, point.FlowTypeDescription)
            ' Points are matched in 2D within 0.001; a point not in the list yields index 0 and an
            ' empty tooltip.
            Dim index As Integer = pts.IndexOf(pts.FirstOrDefault(Function(pt) pt.Equals2D(point, 0.001))) + 1
            If index = 0 Then Return String.Empty
            Return String.Format("{0} {1} {2}/{3}", point.FlowDescription, point.FlowTypeDescription, index, pts.Count)
        End Function

        Public Function Contains(accessory As PipeAccessory) As Boolean
            ' Searches only the exposed (clipped) lists, so accessories held in backing lists
            ' beyond the current port counts are not found.
            Return Me.PrimaryAccessoryLists.Any(Function(l) l.Contains(accessory)) OrElse Me.SecondaryAccessoryLists.Any(Function(l) l.Contains(accessory))
        End Function

        ''' <summary>
        ''' Searches the raw backing lists, primary first, and builds the removal change on the list
        ''' that holds the accessory; throws when no list contains it.
        ''' </summary>
        Public Function GetAccessoryRemovalChange(accessory As PipeAccessory) As UndoableChange
            Dim l = Me.RawPrimaryAccessoryLists.FirstOrDefault(Function(pl) pl.Contains(accessory))
            If l Is Nothing Then l = Me.RawSecondaryAccessoryLists.FirstOrDefault(Function(sl) sl.Contains(accessory))
            If l Is Nothing Then Throw New Exception("This manifold does not have the specified accessory")
            Return UndoableChange.RemoveFromList(accessory, l)
        End Function
    End Class
End Namespace
