' Models one pipe run in a piping network. It is stored as a floor-relative polyline plus object
' references to its route, its two end elements and its inlet and outlet accessory collections.
' Geometry edits go through UpdateGeometry, which rebuilds the bounding box, lays out accessories
' against the end connection ports and rebuilds the tag outline; accessory layout is skipped while
' the _Initializing flag is set. Tube type, diameters, tag text and project settings are all read
' through PipeRoute, so most members need a route assigned before use. GetFinalPolyline2D and
' GetFinalPolyline3D replace the raw end vertices with fitting connection points, and length, hit
' testing, connection points and accessory contact are all built on them. Reversing a pipe and
' placing its tag are returned as lists of undoable changes instead of being applied directly.
Option Explicit On
Imports VelmeMex.Geometry
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.Localization


Namespace Elements

#Region "ConnectionPipe class declaration"

    ''' <summary>
    ''' Abstract base for pipe segments; each subclass must supply ConnectsUnderFloorCircuit. The
    ''' debugger text evaluates FromName and ToName, which read only the end references and port
    ''' names, so it stays readable for pipes that have no route.
    ''' </summary>
    <DebuggerDisplay("{Name} {FromName} - {ToName} {PipeFluid}")>
    Public MustInherit Class ConnectionPipe
        Inherits VelmeMex.Architectural.Elements.LinearElement
        Implements VelmeMex.Products.IHasProductReferences
        Implements VelmeMex.DataTypes.IHasResources
        Implements VelmeMex.DataTypes.INeedsInitialization
        Implements VelmeMex.Architectural.Elements.IPolyline
        Implements VelmeMex.DataTypes.IHasErrorInfo

        Implements VelmeMex.WindowsForms.IHasCategoryHelp
        Implements VelmeMex.QuantityEstimation.ICountable
        Implements VelmeMex.TSystem.ComponentModel.Validations.IValidatableObject

#Region "Declarations"

        'Editable properties
        Protected _PipeRoute As New DataTypes.ObjectReference 'hierarchicaly contains this pipe
        ''' <summary>
        ''' End elements are held in ObjectReference wrappers. The FromElement and ToElement setters
        ''' write them without any check, while the FromManifold and ToManifold setters also run
        ''' ValidateFromToElements afterwards.
        ''' </summary>
        Protected _FromElement As New DataTypes.ObjectReference
        Protected _ToElement As New DataTypes.ObjectReference

        ''' <summary>
        ''' Port names on the end elements. When one is non-empty, FromName or ToName appends it
        ''' after a dot, so element "M1" with port "P3" reads "M1.P3".
        ''' </summary>
        Protected _FromElementConnectionPortName As New DataTypes.TString("", True, "", "", "Cat_General")
        Protected _ToElementConnectionPortName As New DataTypes.TString("", True, "", "", "Cat_General")

        ''' <summary>
        ''' Accessories at the start and at the end of the pipe. Every constructor and Initialize
        ''' turn off non-straight accessories on both, and GetReverseChanges swaps their contents
        ''' between the two collections.
        ''' </summary>
        Protected _InletAccessoryCollection As New Products.ElementAccessories.PipeAccessoryCollection
        Protected _OutletAccessoyCollection As New Products.ElementAccessories.PipeAccessoryCollection

        ''' <summary>
        ''' Holds the pipe fluid as an integer. The PipeFluid property casts in both directions, so
        ''' the enumeration value survives a round trip through this typed wrapper.
        ''' </summary>
        Protected _FlowDirection As New DataTypes.TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_General", DataTypes.SchemaInfo.PropType.Enumerator)
        ''' <summary>
        ''' Geometry relative to the pipe's floor. The Polyline setter stores the instance it is
        ''' given without copying it, so a caller that keeps the reference shares the vertices with
        ''' this pipe.
        ''' </summary>
        Protected _Polyline As New Geometry.Polyline

        Protected _Color As New DataTypes.TColor(System.Drawing.Color.Red, True, "", "", "Cat_Appearance")
        ''' <summary>
        ''' Fillet radius is limited to 0..1 with a 0.01 step; the pen width below allows 0..5 in
        ''' drawing units.
        ''' </summary>
        Protected _FilletRadius As New DataTypes.TDouble(0.0R, "", "N3", 0, 1, 0.01R, "", "", True, "Cat_Appearance")
        Protected _PenWidth As New DataTypes.TDouble(0.0R, "", "N3", 0, 5, 0.01R, "", "Το πάχος σχεδίασης σε drawing units", True, "Cat_Appearance")

        Protected _LineType As New DataTypes.TString("SOLID", True, "", "", "Cat_Appearance", DataTypes.SchemaInfo.PropType.LineType)
        Protected _LineTypeScale As New DataTypes.TDouble(1.0R, "", "N2", 0, 100, 0.1R, "", "", True, "Cat_Appearance")

        ''' <summary>
        ''' Tag insertion point. In the project-wide tag mode, TagTextVisible treats a point with
        ''' both X and Y at zero as a tag that has not been placed yet.
        ''' </summary>
        Protected _TagPoint As New Geometry.Point
        Protected _TagTextVisible As New DataTypes.TBoolean(True, True, "", VelmeMex.Applications.SimpleLocalization.L("Show tag", "Εμφάνιση ετικέτας"), "Cat_SymbolTag", DataTypes.SchemaInfo.PropType.ComboOption, "YesNo")
        Protected _TagTextShowPipeRouteName As New DataTypes.TBoolean(True, True, "", VelmeMex.Applications.SimpleLocalization.L("Show pipe route name", "Εμφάνιση ονόματος κλάδου"), "Cat_SymbolTag", DataTypes.SchemaInfo.PropType.ComboOption, "YesNo")
        Protected _TagTextShowMaterialAndDiameter As New DataTypes.TBoolean(True, True, "", VelmeMex.Applications.SimpleLocalization.L("Show diameter", "Εμφάνιση διαμέτρου"), "Cat_SymbolTag", DataTypes.SchemaInfo.PropType.ComboOption, "YesNo")
        Protected _TagTextShowLength As New DataTypes.TBoolean(True, True, "", VelmeMex.Applications.SimpleLocalization.L("Show length", "Εμφάνιση μήκους"), "Cat_SymbolTag", DataTypes.SchemaInfo.PropType.ComboOption, "YesNo")

        ''' <summary>
        ''' Per-pipe tag text height, default 0.04 within 0.01..1. In the project-wide tag mode the
        ''' TagTextHeight getter returns the project setting instead, so this value is ignored
        ''' there.
        ''' </summary>
        Protected _TagTextHeight As New DataTypes.TDouble(0.04, "", "N3", 0.01, 1, 0.005, "", "", True, "Cat_SymbolTag")
        Protected _TagTextColor As New DataTypes.TColor(System.Drawing.Color.Black, True, "", "", "")
        ''' <summary>
        ''' Angle in radians. The range of -7 to 7 covers slightly more than a full turn (about
        ''' 6.28) in either direction.
        ''' </summary>
        Protected _TagTextAngle As New DataTypes.TDouble(0.0, "", "N0", -7, 7, 0.1, "", "", True, "Cat_SymbolTag")

        ''' <summary>
        ''' Both fields are typed Object and are read through the TagBoundingBox and TagPolyline
        ''' casts. They stay Nothing until UpdateTagBoxAndPolyline runs with a route assigned, or
        ''' until SetTagBoundingBox writes the box directly.
        ''' </summary>
        Protected _TagBoundingBox As Object
        Protected _TagPolyline As Object

        ''' <summary>
        ''' Starts at -1 and is only read and written through the ActiveVertex property.
        ''' </summary>
        Private _ActiveVertex As Integer = -1

        ''' <summary>
        ''' Set while a constructor or Initialize is running. UpdateAccessoriesGeometry returns at
        ''' once while it is True, so accessory layout never runs against a pipe whose route and end
        ''' links are not assigned yet.
        ''' </summary>
        Private _Initializing As Boolean = False

        ''' <summary>
        ''' Schemas for calculated properties, each paired with a unit code. _LengthUnit is also the
        ''' unit of the length suffix in FromToFlowText and of the riser extension in
        ''' GetConnectionPointOfVerticalPipe.
        ''' </summary>
        Public _FromToFlowTextSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", DataTypes.SchemaInfo.PropType.Calculated, False, "")
        Private _d2Schema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "d2", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", DataTypes.SchemaInfo.PropType.Calculated, False, "")
        Private _d2Unit As Integer = 2001
        Private _d1Schema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "d2", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", DataTypes.SchemaInfo.PropType.Calculated, False, "")
        Private _d1Unit As Integer = 2001
        Public _LengthSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", DataTypes.SchemaInfo.PropType.Calculated, False, "")
        Public _LengthUnit As Integer = 801
        Public _PolylineLengthSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Geometry", DataTypes.SchemaInfo.PropType.Calculated, False, "")
        Public _PolylineLengthUnit As Integer = 801
        Public _ElevationSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Geometry", DataTypes.SchemaInfo.PropType.Calculated, False, "")
        Public _ElevationUnit As Integer = 801

        Public MustOverride ReadOnly Property ConnectsUnderFloorCircuit As Boolean

        ''' <summary>
        ''' Parameterless form: it leaves the route, end references and geometry empty and
        ''' _Initializing False, and only disables non-straight accessories on both collections.
        ''' </summary>
        Public Sub New()
            _InletAccessoryCollection.AllowNonStraight = False
            _OutletAccessoyCollection.AllowNonStraight = False
        End Sub

        ''' <summary>
        ''' The ConnectionPipe can be constructed by specifying the connect elements to the pipe, or it can be constructed by specifying just the geometry,
        ''' and then explicitely connect it using from/to element properties.
        ''' </summary>
        ''' <param name="name"></param>
        ''' <param name="pLine"></param>
        ''' <param name="fromElement"></param>
        ''' <param name="toElement"></param>
        ''' <param name="floor"></param>
        Public Sub New(name As String, pLine As Geometry.Polyline, fromElement As Architectural.Elements.Element, toElement As Architectural.Elements.Element, floor As Architectural.Elements.Floor)
            ' Setting the flag first makes the UpdateGeometry call below skip accessory layout.
            ' The tag outline is skipped as well, because no route has been assigned at that
            ' point.
            _Initializing = True

            _InletAccessoryCollection.AllowNonStraight = False
            _OutletAccessoyCollection.AllowNonStraight = False

            Me.Name = name
            _FromElement.Obj = fromElement
            _ToElement.Obj = toElement
            ' The caller's polyline is stored as is, so later edits to pLine move this pipe too.
            Me.Polyline = pLine

            Me.Floor = floor

            ' With the flag set and no route yet, this call in practice only refreshes the
            ' bounding box.
            UpdateGeometry()
            _Initializing = False
            ' Validation runs after the flag is cleared. A new pipe has no route yet, so here it
            ' can only reject the same element at both ends.
            ValidateFromToElements()
        End Sub

        ''' <summary>
        ''' Enforces the end rules. The same object at both ends always throws. When a route exists
        ''' and its pipe table is Rigid, both ends must be set, and a missing end throws. Without a
        ''' route only the first rule applies, and non-rigid tube types may leave either end open.
        ''' </summary>
        Private Sub ValidateFromToElements()
            If _FromElement.Obj IsNot Nothing AndAlso _ToElement.Obj IsNot Nothing AndAlso _FromElement.Obj Is _ToElement.Obj Then
                Throw New Exception("ConnectionPipe From and ToElement can't be the same")
            End If

            'Validate From and To element
            If PipeRoute Is Nothing Then
                Exit Sub
            Else
                If PipeRoute.Model.PipeTable.Type = Products.PipeTable.TubeType.Rigid Then
                    If _FromElement.Obj Is Nothing Then Throw New Exception("ConnectionPipe FromElement can't be null")
                    If _ToElement.Obj Is Nothing Then Throw New Exception("ConnectionPipe ToElement can't be null")
                End If
            End If

        End Sub

        ''' <summary>
        ''' Convenience overload that wraps the two points in a two-vertex polyline and runs the
        ''' full constructor, including end validation.
        ''' </summary>
        Public Sub New(name As String, fromP As Geometry.Point, toP As Geometry.Point, fromElement As Architectural.Elements.Element, toElement As Architectural.Elements.Element, floor As Architectural.Elements.Floor)
            Me.New(name, New Geometry.Polyline(New Geometry.Point() {fromP, toP}), fromElement, toElement, floor)
        End Sub

        ''' <summary>
        ''' This constructor may be used only after the pipe has been freed from the pipe route and is not a part of any pipe route neither has connections to any element
        ''' or to other pipes. This will not add the pipe to the pipe route as piperoute has no reference to this element. Additionally no connection checks are triggered.
        ''' This constructor is used in collecting associations between pipes an pipe elements.
        ''' </summary>
        ''' <param name="name"></param>
        ''' <param name="pLine"></param>
        ''' <param name="floor"></param>
        Public Sub New(name As String, pLine As Geometry.Polyline, floor As Architectural.Elements.Floor)
            ' Leaves both end references empty and calls no validation, so end rules are only
            ' checked later, when the manifold setters that validate are used.
            _InletAccessoryCollection.AllowNonStraight = False
            _OutletAccessoyCollection.AllowNonStraight = False

            _Initializing = True
            Me.Name = name
            Me.Polyline = pLine
            Me.Floor = floor

            UpdateGeometry()
            _Initializing = False
        End Sub

        ''' <summary>
        ''' Two-point form of the unconnected constructor; no end elements are set and nothing is
        ''' validated.
        ''' </summary>
        Public Sub New(name As String, fromP As Geometry.Point, toP As Geometry.Point, floor As Architectural.Elements.Floor)
            Me.New(name, New Geometry.Polyline(New Geometry.Point() {fromP, toP}), floor)
        End Sub

        ''' <summary>
        ''' Re-applies the accessory settings for pipes created by the parameterless constructor.
        ''' The flag is raised and lowered with nothing in between, so the method ends with
        ''' _Initializing False.
        ''' </summary>
        Public Overloads Sub Initialize() Implements DataTypes.INeedsInitialization.Initialize

            _InletAccessoryCollection.AllowNonStraight = False
            _OutletAccessoyCollection.AllowNonStraight = False

            _Initializing = True

            _Initializing = False

        End Sub

        ''' <summary>
        ''' Works out a tag placement without applying it. It returns undoable changes for TagPoint
        ''' and TagTextAngle, or an empty list when no segment is horizontal. TagTextHeight reads
        ''' project settings, so a route is needed.
        ''' </summary>
        Public Function GetInitializeTagChanges() As IEnumerable(Of Undo.UndoableChange)

            Dim horizontalSegment = Polyline.LineSegments.FirstOrDefault(Function(s) s.IsHorizontalToZ)
            If horizontalSegment Is Nothing Then
                Return New List(Of Undo.UndoableChange)
            End If

            'Set Tag Location
            Dim tagPt = horizontalSegment.GetPerpendicularAt(horizontalSegment.MidPoint, 0.03 + TagTextHeight, Line.Side.Bottom).ToPoint

            Dim tagAngle = horizontalSegment.Angle

            ' Angles strictly between π/2 and 3π/2 get π added, so 2.0 becomes about 5.14, half a
            ' turn around. Angles exactly at either limit are left as they are.
            If tagAngle > System.Math.PI / 2 And tagAngle < System.Math.PI * 3 / 2 Then
                tagAngle = System.Math.PI + tagAngle
            End If

            Return {
                New Undo.UndoableChange(Me, "TagPoint", tagPt),
                New Undo.UndoableChange(Me, "TagTextAngle", tagAngle)}

        End Function

        ''' <summary>
        ''' Uses the same lookup as GetInitializeTagChanges and returns Nothing when no segment is
        ''' horizontal.
        ''' </summary>
        Public ReadOnly Property FirstHorizontalSegment As VelmeMex.Geometry.Line
            Get
                Return Polyline.LineSegments.FirstOrDefault(Function(s) s.IsHorizontalToZ)
            End Get
        End Property

        ''' <summary>
        ''' Builds a closed four-point outline around the tag text and a bounding box from it.
        ''' Without a route it returns early and leaves any earlier outline and box in place.
        ''' TagText is read here, so the outline length follows the current tag content.
        ''' </summary>
        Public Sub UpdateTagBoxAndPolyline()
            If PipeRoute Is Nothing Then
                Exit Sub
            End If

            'Build Tag Line

            Dim tagTextLine = Line.FromCenter(TagPoint, TagText.Length * TagTextHeight * 0.8, TagTextAngle)
            ' The opposite side is shifted at right angles by 1.3 text heights, which is 0.052 for
            ' a height of 0.04.
            Dim tagRectagleSide = tagTextLine.GetDisplaced(TagTextAngle + System.Math.PI / 2, TagTextHeight * 1.3)

            ' The shifted side is inverted so that the four points run around the rectangle
            ' instead of crossing over it.
            _TagPolyline = New Geometry.Polyline(True, tagTextLine.Points.Concat(tagRectagleSide.GetInverted.Points).ToArray)

            'Build Tag Box from 3 lines
            TagBoundingBox = New Geometry.Box(New Geometry.Polyline() {TagPolyline})
        End Sub
        ''' <summary>
        ''' Private typed view of _TagBoundingBox. SetTagBoundingBox writes the same field from
        ''' outside without rebuilding the outline.
        ''' </summary>
        Private Property TagBoundingBox As Geometry.Box
            Get
                Return CType(_TagBoundingBox, Geometry.Box)
            End Get
            Set(value As Geometry.Box)
                _TagBoundingBox = value
            End Set
        End Property

        Public Overrides ReadOnly Property Domain As VelmeMex.Architectural.Elements.Element.Domains
            Get
                Return VelmeMex.Architectural.Elements.Element.Domains.Piping
            End Get
        End Property

        Public ReadOnly Property ResourceFile As String Implements DataTypes.IHasResources.ResourceFile
            Get
                Return "Heating.Elements.ConnectionPipe"
            End Get
        End Property

        ''' <summary>
        ''' Formats route name, pipe name and the route model. It needs a route: a pipe without one
        ''' fails with a null reference here.
        ''' </summary>
        Default Public Overrides ReadOnly Property Description(language As String) As String
            Get
                Return String.Format("{0}.{1}  {2}", PipeRoute.Name, Name, PipeRoute.Model)
            End Get
        End Property

        ''' <summary>
        ''' Follows the route's 3D visibility whenever a route exists. The setter always writes the
        ''' base value, which only takes effect while no route is assigned.
        ''' </summary>
        Public Overrides Property Visible3D As Boolean
            Get
                If PipeRoute IsNot Nothing Then
                    Return PipeRoute.Visible3D
                Else
                    Return MyBase.Visible3D
                End If
            End Get
            Set(value As Boolean)
                MyBase.Visible3D = value
            End Set
        End Property

        ''' <summary>
        ''' Reached through PipeRoute, so TagTextVisible, sketches and this getter need a route
        ''' assigned.
        ''' </summary>
        Public ReadOnly Property Project As IProjectWithPiping
            Get
                Return PipeRoute.Project
            End Get
        End Property

        ''' <summary>
        ''' Returns an empty string when the route has no model, but the route itself must be set.
        ''' </summary>
        Public Property ModelURL As String
            Get
                Return If(PipeRoute.Model?.ModelURL, "")
            End Get
            Set(value As String)

            End Set
        End Property

        Public Property ModelGSearch As String
            Get
                Return If(PipeRoute.Model?.ModelGSearch, "")
            End Get
            Set(value As String)

            End Set
        End Property

        ''' <summary>
        ''' Gives, for example, "R1.P2" then a new line and the model name. A missing route drops
        ''' the prefix and a missing model shows "-", so this getter works on unattached pipes.
        ''' </summary>
        Public Overridable ReadOnly Property TextInfo As String
            Get
                Dim lPipeRouteName = If(PipeRoute Is Nothing, "", PipeRoute.Name & ".")
                Dim lModelName = If(PipeRoute?.Model Is Nothing, "-", PipeRoute.Model.Name)
                Return lPipeRouteName & Name & vbNewLine & lModelName
            End Get
        End Property

        Public Overrides Overloads Function ToString() As String
            Return String.Format("{0}, {1}- {2}", Name, FromName, ToName)
        End Function

        ''' <summary>
        ''' Builds "from / to / fluid / L=length unit" text for display.
        ''' </summary>
        Public ReadOnly Property FromToFlowText As String
            Get
                Dim flowText As String
                'Operational Profile
                If VelmeMex.Applications.Application.Current.Id = 31 Then
                    Select Case PipeFluid
                        Case PipeRunningFluid.DomesticHotWater
                            flowText = FromName & " / " & ToName & " / " & "Ζεστό Νερό Χρήσης" & " / " & "L=" & Length.ToString("N2") & " m"
                        Case PipeRunningFluid.DomesticColdWater
                            flowText = FromName & " / " & ToName & " / " & "Κρύο Νερό Χρήσης" & " / " & "L=" & Length.ToString("N2") & " m"
                        Case Else
                            flowText = FromName & " / " & ToName & " / " & "??????" & " / " & "L=" & Length.ToString("N2") & " m"
                    End Select
                Else 'Other builds
                    Dim pipeFluidText As String = ""
                    ' Looks up the localized label under "PipeFlowDirections." plus the
                    ' enumeration name. A missing key leaves Nothing, which VB compares equal to
                    ' "", so only "M1.P1 / R2" is returned; a found label gives "M1.P1 / R2 /
                    ' label / L=4.20 unit".
                    Dim fluidDictionary As Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo(Me.ResourceFile, VelmeMex.Applications.Application.Current.Language)
                    fluidDictionary.TryGetValue("PipeFlowDirections." & Me.PipeFluid.ToString, pipeFluidText)

                    flowText = FromName & " / " & ToName
                    If pipeFluidText <> "" Then flowText += " / " & pipeFluidText & " / " & "L=" & Length.ToString("N2") & " " & Units.UnitConverter.GetUnitDescription(_LengthUnit)
                End If
                Return flowText
            End Get
        End Property

        Public Enum PipeMaterials
            Flexible
            Rigid
        End Enum

        ''' <summary>
        ''' Flexible and FlexibleAirDuct map to Flexible and every other tube type maps to Rigid.
        ''' IsFlexible below is narrower and is False for FlexibleAirDuct.
        ''' </summary>
        Public ReadOnly Property Material As PipeMaterials
            Get
                Select Case TubeType
                    Case Products.PipeTable.TubeType.Flexible, Products.PipeTable.TubeType.FlexibleAirDuct
                        Return PipeMaterials.Flexible
                    Case Else
                        Return PipeMaterials.Rigid
                End Select
            End Get
        End Property

        Public ReadOnly Property IsRigid As Boolean
            Get
                Return TubeType = Products.PipeTable.TubeType.Rigid
            End Get
        End Property

        Public ReadOnly Property IsFlexible As Boolean
            Get
                Return TubeType = Products.PipeTable.TubeType.Flexible
            End Get
        End Property

        Public ReadOnly Property IsDrainage As Boolean
            Get
                Return TubeType = Products.PipeTable.TubeType.Drainage
            End Get
        End Property

        ''' <summary>
        ''' Read from the route model's pipe table, so it fails with a null reference when the route
        ''' or its model is missing. Material, IsRigid, IsFlexible and IsDrainage all depend on it.
        ''' </summary>
        Public ReadOnly Property TubeType As Products.PipeTable.TubeType
            Get
                Return PipeRoute.Model.PipeTable.Type
            End Get
        End Property

        ''' <summary>
        ''' Maps property-grid categories to help topic keys, with an empty string for unknown
        ''' categories. The dictionary is rebuilt on every read.
        ''' </summary>
        Public Overloads ReadOnly Property CategoryHelpTopic(category As String) As String Implements VelmeMex.WindowsForms.IHasCategoryHelp.CategoryHelpTopic
            Get
                Dim helpTopicByCategory As New Dictionary(Of String, String) From {
                        {"Cat_PipeRoute", "basic-data"},
                        {"Cat_PipeRouteHydraulics", "hydraulic-solution"},
                        {"Cat_PD_BeforeBalancing", "pressure-drop"},
                        {"Cat_Layout", "floorplan"},
                        {"Cat_LegendBox", "legend-box"},
                        {"Cat_Accessories", "accessories-list"}
                    }

                Return If(helpTopicByCategory.ContainsKey(category), helpTopicByCategory(category), String.Empty)
            End Get
        End Property

        ''' <summary>
        ''' The getter returns Nothing for an end that is not a manifold. The setter writes through
        ''' FromElement and then validates, so on a rigid route assigning Nothing throws after the
        ''' reference has already been cleared.
        ''' </summary>
        Public Property FromManifold As Manifold
            Get
                If TypeOf (_FromElement.Obj) Is Manifold Then
                    Return CType(_FromElement.Obj, Manifold)
                Else
                    Return Nothing
                End If
            End Get
            Set(value As Manifold)
                FromElement = value
                ValidateFromToElements()
            End Set
        End Property

        ''' <summary>
        ''' Mirror of FromManifold for the outlet end, with the same write-then-validate order.
        ''' </summary>
        Public Property ToManifold As Manifold
            Get
                If TypeOf (_ToElement.Obj) Is Manifold Then
                    Return CType(_ToElement.Obj, Manifold)
                Else
                    Return Nothing
                End If
            End Get
            Set(value As Manifold)
                ToElement = value
                ValidateFromToElements()
            End Set
        End Property

        Public Property PipeRoute As PipeRoute
            Get
                Return CType(_PipeRoute.Obj, PipeRoute)
            End Get
            Set(value As PipeRoute)
                _PipeRoute.Obj = value
                ' The tag outline follows the route's tag text, so a pipe that gets its route after
                ' it was made (a split, a pump) gets its tag outline here.
                UpdateTagBoxAndPolyline()
            End Set
        End Property

        ''' <summary>
        ''' Searches the twin route when there is one, otherwise this pipe's own route. Candidates
        ''' that pass MayBeTwinWith are ordered by the 2D distance between this pipe's first segment
        ''' and their last segment, and the nearest is returned, or Nothing.
        ''' </summary>
        Public Function GetTwinPipe() As ConnectionPipe
            Dim otherPipeSegments = If(PipeRoute.HasTwin, PipeRoute.Twin.GetPipes(PipeRunningFluid.Undefined), PipeRoute.GetPipes(PipeRunningFluid.Undefined))

            Dim twin As ConnectionPipe = otherPipeSegments.Where(AddressOf MayBeTwinWith).OrderBy(Function(p) Polyline.FirstSegment.Distance2d(p.Polyline.LastSegment)).FirstOrDefault
            Return twin
        End Function

        ''' <summary>
        ''' Twin rules: a different object, a different fluid, the same presence of a vertical
        ''' segment, parallel within 0.001 unless this pipe's first segment is vertical, and no more
        ''' than 0.4 apart in 2D. A supply and a return run 0.1 apart qualify; two supply pipes
        ''' never pair.
        ''' </summary>
        Private Function MayBeTwinWith(other As ConnectionPipe) As Boolean
            If Me Is other Then Return False
            If PipeFluid = other.PipeFluid Then Return False
            If Not HasVerticalSegment = other.HasVerticalSegment Then Return False
            If Not Polyline.FirstSegment.IsVertical3D Then
                If Not Polyline.FirstSegment.ParallelTo(other.Polyline.LastSegment, 0.001) Then
                    Return False
                End If
            End If
            If Polyline.FirstSegment.Distance2d(other.Polyline.LastSegment) > 0.4 Then Return False
            Return True
        End Function

        Public ReadOnly Property RiserColumn As RiserColumn
            Get
                Return If(PipeRoute Is Nothing, Nothing, PipeRoute.RiserColumn)
            End Get
        End Property

        ''' <summary>
        ''' Heating supply and both domestic water fluids count as supplying; return and mixed
        ''' heating water do not.
        ''' </summary>
        Public ReadOnly Property IsSupplying As Boolean
            Get
                Return {PipeRunningFluid.HeatingWaterSupply, PipeRunningFluid.DomesticColdWater, PipeRunningFluid.DomesticHotWater}.Contains(PipeFluid)
            End Get
        End Property

        Public Property PipeFluid As PipeRunningFluid
            Get
                Return CType(_FlowDirection.Value, PipeRunningFluid)
            End Get
            Set(value As PipeRunningFluid)
                _FlowDirection.Value = CInt(value)
            End Set
        End Property

        ''' <summary>
        ''' Builds, without applying them, the changes that reverse this pipe: each accessory's
        ''' InvertDirection flips, the ends swap, the polyline is reversed, and each accessory list
        ''' moves reversed to the other end. Inlet [A, B] with outlet [C] becomes inlet [C] with
        ''' outlet [B, A].
        ''' </summary>
        Public Function GetReverseChanges() As List(Of Undo.UndoableChange)
            Dim lChanges As New List(Of Undo.UndoableChange)

            ' Copies are taken and reversed now, while they still hold the current order, because
            ' the clear and add-range changes built below refer to these copies as the new
            ' contents.
            Dim invertedInletCollection As New Products.ElementAccessories.PipeAccessoryCollection(InletAccessories)
            invertedInletCollection.Reverse()
            For Each acc In invertedInletCollection
                lChanges.Add(New Undo.UndoableChange(acc, "InvertDirection", Not acc.InvertDirection, acc.InvertDirection))
            Next

            Dim invertedOutletCollection As New Products.ElementAccessories.PipeAccessoryCollection(OutletAccessories)
            invertedOutletCollection.Reverse()
            For Each acc In invertedOutletCollection
                lChanges.Add(New Undo.UndoableChange(acc, "InvertDirection", Not acc.InvertDirection, acc.InvertDirection))
            Next

            ' Each change gives the value to set followed by the present one, so the two end swaps
            ' use the current FromElement and ToElement read here.
            lChanges.Add(New Undo.UndoableChange(Me, "FromElement", ToElement, FromElement))
            lChanges.Add(New Undo.UndoableChange(Me, "ToElement", FromElement, ToElement))
            lChanges.Add(New Undo.UndoableChange(Me, "Polyline", Polyline.GetReversed(), Polyline))

            lChanges.AddRange(Undo.UndoableChange.ClearListChanges(InletAccessories))
            lChanges.AddRange(Undo.UndoableChange.AddRangeChanges(InletAccessories, invertedOutletCollection))

            lChanges.AddRange(Undo.UndoableChange.ClearListChanges(OutletAccessories))
            lChanges.AddRange(Undo.UndoableChange.AddRangeChanges(OutletAccessories, invertedInletCollection))

            Return lChanges
        End Function

        ''' <summary>
        ''' Reports one error per unconnected end, placed 0.1 from the end vertex at right angles to
        ''' the end segment. For pipes with a vertical segment, an end is reported only when that
        ''' marker, raised by the floor elevation, lies inside the floor's height.
        ''' </summary>
        Public Overrides ReadOnly Property ElementErrors As System.Collections.Generic.IList(Of Architectural.Elements.ElementError)
            Get
                Dim errs = New List(Of Architectural.Elements.ElementError)
                Dim lAngle As Double = System.Math.PI / 2

                'From Point Error or Connection
                If FromElement Is Nothing Then
                    Dim lDisplace = True
                    lAngle += Polyline.FirstSegment.Angle
                    Dim lFromPoint = CType(Polyline.FirstVertex, Geometry.Point).Polar(lAngle, 0.1)

                    'Vertical Segment: Check if Preolary is inside Plan
                    If HasVerticalSegment() Then
                        Dim lVerticalizedPoint = New Geometry.Point(lFromPoint)
                        lVerticalizedPoint.Z += Floor.Elevation
                        lDisplace = Floor.IsPointInsideZ(lVerticalizedPoint)
                    End If

                    If lDisplace Then errs.Add(New Architectural.Elements.ElementError(Me, Name & " not connected.", lFromPoint))
                End If

                'To Point Error or Connection
                If ToElement Is Nothing Then
                    Dim lDisplace = True
                    lAngle += Polyline.LastSegment.Angle
                    Dim lToPoint = CType(Polyline.LastVertex, Geometry.Point).Polar(lAngle, 0.1)
                    'Vertical Segment: Check if Preolary is inside Plan
                    If HasVerticalSegment() Then
                        Dim lVerticalizedPoint = New Geometry.Point(lToPoint)
                        lVerticalizedPoint.Z += Floor.Elevation
                        lDisplace = Floor.IsPointInsideZ(lVerticalizedPoint)
                    End If

                    If lDisplace Then errs.Add(New Architectural.Elements.ElementError(Me, Name & " not connected.", lToPoint))
                End If

                Return errs
            End Get
        End Property

        ''' <summary>
        ''' Risers use the vertical-pipe search around the riser line. Every other pipe projects the
        ''' point onto a supply and return pair.
        ''' </summary>
        Public Function GetConnectionPoint(refPoint As Architectural.Elements.aPoint, distanceThreshold As Double, horizontalConnection As Boolean, pipesDistance As Double) As ConnectionPoint
            If IsRiser Then
                Return GetConnectionPointOfVerticalPipe(refPoint, distanceThreshold, horizontalConnection, pipesDistance)
            Else
                Return GetConnectionPointOfHorizontalDoublePipe(refPoint, distanceThreshold, horizontalConnection, pipesDistance)
            End If
        End Function

        Public ReadOnly Property IsRiser As Boolean
            Get
                Return RiserColumn IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' Z values are compared exactly, with no tolerance: a single distinct value means
        ''' horizontal, so vertices at Z 0 and 1e-9 count as vertical. An empty polyline also counts
        ''' as vertical.
        ''' </summary>
        Public ReadOnly Property IsHorizontal As Boolean
            Get
                Return Polyline.Vertexes.Select(Function(v) CType(v, Geometry.Point).Z).Distinct.Count = 1
            End Get
        End Property

        Public ReadOnly Property IsVertical As Boolean
            Get
                Return Not IsHorizontal
            End Get
        End Property


        ''' <summary>
        ''' Finds where a horizontal connection at refPoint's height meets this riser and, when one
        ''' exists, its twin. The result is the midpoint of the two linked points.
        ''' </summary>
        Private Function GetConnectionPointOfVerticalPipe(refPoint As Architectural.Elements.aPoint, distanceThreshold As Double, horizontalConnection As Boolean, pipesDistance As Double) As ConnectionPoint
            Dim vertLine = GetFinalPolyline2D().FirstSegment

            'Check 2d Distance
            Dim lClosestPoint2d = CType(refPoint, Geometry.Point).GetClosest3D(vertLine.FromPoint, vertLine.ToPoint)
            ' The first rejection is in plan: refPoint must lie within distanceThreshold in 2D of
            ' the riser's first segment.
            If lClosestPoint2d.Distance2D(CType(refPoint, Geometry.Point)) > distanceThreshold Then
                Return Nothing '2d distance is out of threshold
            End If
            'Prolongate vertical line for a little while
            Dim prolLength As Double = Units.ConvertFromBaseUnit(0.06, _LengthUnit)
            vertLine = vertLine.GetExtended3D(prolLength)

            ' Shifting by this floor's elevation minus the active floor's elevation puts the
            ' line's Z on the active floor's frame. A riser on a floor at 3.0 seen from an active
            ' floor at 6.0 moves by -3.0.
            vertLine.AddZ(Floor.Elevation - Project.Building.ActiveFloor.Elevation)
            Dim z1 As Double = System.Math.Max(vertLine.FromPoint.Z, vertLine.ToPoint.Z)
            Dim z2 As Double = System.Math.Min(vertLine.FromPoint.Z, vertLine.ToPoint.Z)

            ' The bounds are inclusive, so a point exactly at the extended end still matches.
            If Not VelmeMex.Math.Util.ValueIsBetween(CType(refPoint, Geometry.Point).Z, z2, z1, True) Then
                Return Nothing '3d point is out of range
            End If

            ' The first point sits at this pipe's raw FromPoint in plan and takes refPoint's Z.
            Dim tp1 = New ConnectionPoint(
               FromPoint,
               Me,
               PipeRunningFluid.Undefined,
               Products.ModelConnection.Directions.undefined,
               Nothing,
               Products.ConnectionPort.ConnectionTypes.OnConnectionPipe) With {.Z = CType(refPoint, Geometry.Point).Z}

            ' Without a twin the single point is returned and no midpoint is built.
            Dim otherPipe = GetTwinPipe()
            If otherPipe Is Nothing Then Return tp1

            Dim tp2 = New ConnectionPoint(
                    otherPipe.FromPoint,
                    otherPipe,
                    PipeRunningFluid.Undefined,
                    Products.ModelConnection.Directions.undefined,
                    Nothing,
                    Products.ConnectionPort.ConnectionTypes.OnConnectionPipe) With {.RefPoint = tp1, .Z = CType(refPoint, Geometry.Point).Z}
            ' The two points reference each other, so later code can reach the partner from either
            ' one.
            tp1.RefPoint = tp2
            ' For a return pipe the points are swapped, so the twin's point comes first; the shift
            ' below raises the first point and lowers the second.
            If PipeFluid = PipeRunningFluid.HeatingWaterReturn Then
                Dim tmp = tp1
                tp1 = tp2
                tp2 = tmp
            End If
            ' With pipesDistance 0.1 and refPoint Z 1.0 the points end at 1.05 and 0.95, and their
            ' middle stays at 1.0.
            If Not horizontalConnection Then
                tp1.Z += pipesDistance / 2  'Shift up the supply pipe
                tp2.Z -= pipesDistance / 2  'Shift down the return pipe
            End If

            Dim retVal = New ConnectionPoint(
                tp1.Middle(tp2),
                     Me,
                     tp1,
                     tp2,
                     Products.ConnectionPort.ConnectionTypes.OnConnectionPipe)

            Return retVal
        End Function

        ''' <summary>
        ''' Uses absolute elevations: HeightSpan includes the floor elevation, and the point is
        ''' placed at the raw first vertex in plan at the given height. Non-risers and heights
        ''' outside the span give Nothing.
        ''' </summary>
        Public Function GetRiserSinglePipeConnectionPoint(absoluteElevation As Double) As ConnectionPoint
            If Not IsRiser Then Return Nothing
            If Not HeightSpan.Includes(absoluteElevation) Then Return Nothing
            Return New ConnectionPoint(
                Polyline.FirstSegment.FromPoint.WithZ(absoluteElevation),
                Me,
                PipeRunningFluid.Undefined,
                Products.ModelConnection.Directions.undefined,
                Nothing,
                Products.ConnectionPort.ConnectionTypes.OnConnectionPipe)

        End Function

        ''' <summary>
        ''' Variant based on the fitting-adjusted, floor-relative first segment, so its height span
        ''' does not include the floor elevation.
        ''' </summary>
        Public Function GetRiserSinglePipeConnectionPoint_old(absoluteElevation As Double) As ConnectionPoint
            If Not IsRiser Then Return Nothing

            Dim riserGeometryLine = GetFinalPolyline2D().FirstSegment
            If Not riserGeometryLine.HeightSpan.Includes(absoluteElevation) Then Return Nothing

            Return New ConnectionPoint(
                riserGeometryLine.FromPoint.WithZ(absoluteElevation),
                Me,
                PipeRunningFluid.Undefined,
                Products.ModelConnection.Directions.undefined,
                Nothing,
                Products.ConnectionPort.ConnectionTypes.OnConnectionPipe)

        End Function

        ''' <summary>
        ''' Delegates the projection to ProjectionPointsOnDoublePipe. It returns Nothing when the
        ''' point is beyond the threshold or when a requested horizontal displacement fails.
        ''' </summary>
        Private Function GetConnectionPointOfHorizontalDoublePipe(refPoint As Architectural.Elements.aPoint, distanceThreshold As Double, horizontalConnection As Boolean, pipesDistance As Double) As ConnectionPoint
            Dim pp = ProjectionPointsOnDoublePipe.FromPipeAndPoint(Me, refPoint, distanceThreshold)
            If pp Is Nothing Then Return Nothing

            If horizontalConnection AndAlso Not pp.DisplaceHorizontally(pipesDistance) Then Return Nothing

            Return pp.GetMiddleConnectionPoint()
        End Function

        ''' <summary>
        ''' Shows "-" when no element is attached; otherwise the element name, plus the port name
        ''' after a dot when one is set.
        ''' </summary>
        Public ReadOnly Property FromName As String
            Get
                Dim retVal = "-"
                If _FromElement.Obj IsNot Nothing Then
                    retVal = CType(_FromElement.Obj, Architectural.Elements.Element).Name
                    If FromElementConnectionPortName <> String.Empty Then
                        retVal += String.Format(".{0}", FromElementConnectionPortName)
                    End If
                End If
                Return retVal
            End Get
        End Property

        Public ReadOnly Property ToName As String
            Get
                Dim retVal = "-"
                If _ToElement.Obj IsNot Nothing Then
                    retVal = CType(_ToElement.Obj, Architectural.Elements.Element).Name
                    If ToElementConnectionPortName <> String.Empty Then
                        retVal += String.Format(".{0}", ToElementConnectionPortName)
                    End If
                End If
                Return retVal
            End Get
        End Property

        Public Property FromElement As Architectural.Elements.Element
            Get
                Return CType(_FromElement.Obj, Architectural.Elements.Element)
            End Get
            Set(value As Architectural.Elements.Element)
                _FromElement.Obj = value
            End Set
        End Property

        Public Property ToElement As Architectural.Elements.Element
            Get
                Return CType(_ToElement.Obj, Architectural.Elements.Element)
            End Get
            Set(value As Architectural.Elements.Element)
                _ToElement.Obj = value
            End Set
        End Property

        ''' <summary>
        ''' TryCast gives Nothing for end elements that do not implement the interface, as well as
        ''' for missing ends.
        ''' </summary>
        Public ReadOnly Property FromIPipeConnectable As IPipeConnectableElement
            Get
                Return TryCast(FromElement, IPipeConnectableElement)
            End Get
        End Property

        Public ReadOnly Property ToIPipeConnectable As IPipeConnectableElement
            Get
                Return TryCast(ToElement, IPipeConnectableElement)
            End Get
        End Property

        Public ReadOnly Property FromIPipeConnectableWithAccessories As IPipeConnectableWithAccessories
            Get
                Return TryCast(FromElement, IPipeConnectableWithAccessories)
            End Get
        End Property

        Public ReadOnly Property ToIPipeConnectableWithAccessories As IPipeConnectableWithAccessories
            Get
                Return TryCast(ToElement, IPipeConnectableWithAccessories)
            End Get
        End Property

        ''' <summary>
        ''' Finds this pipe's link on the start element. Elements that carry accessories give the
        ''' link's last unplugged port, others give the port on the element. A missing or
        ''' non-connectable element, or no link, gives Nothing.
        ''' </summary>
        Public ReadOnly Property FromConnectionPort As Products.ConnectionPort
            Get
                Dim fromConnectable = FromIPipeConnectable
                Dim plink = fromConnectable?.PipeLinks.GetLinkByPipe(Me)
                If plink Is Nothing Then Return Nothing
                Return If(FromIPipeConnectableWithAccessories IsNot Nothing, plink.LastUnpluggedPort, plink.PortOnElement)
            End Get
        End Property

        Public ReadOnly Property ToConnectionPort As Products.ConnectionPort
            Get
                ' Mirror of FromConnectionPort for the outlet end.
                Dim pipeName = Name
                Dim toConnectable = ToIPipeConnectable
                Dim plink = toConnectable?.PipeLinks.GetLinkByPipe(Me)
                If plink Is Nothing Then Return Nothing
                Return If(ToIPipeConnectableWithAccessories IsNot Nothing, plink.LastUnpluggedPort, plink.PortOnElement)
            End Get
        End Property

        ''' <summary>
        ''' Only an exact match with the start side returns the end side. Any other argument,
        ''' including an unrelated element, returns the start side.
        ''' </summary>
        Public Function GetOtherIPipeConnectable(one As IPipeConnectableElement) As IPipeConnectableElement
            If one Is FromIPipeConnectable Then
                Return ToIPipeConnectable
            Else
                Return FromIPipeConnectable
            End If
        End Function

        ''' <summary>
        ''' Nothing unless the start element is a PipeFitting. GetFinalPolyline2D uses this to
        ''' decide whether the first vertex is replaced.
        ''' </summary>
        Public ReadOnly Property FromFitting As PipeFitting
            Get
                If TypeOf (_FromElement.Obj) Is Piping.Elements.PipeFitting Then
                    Return CType(_FromElement.Obj, PipeFitting)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property ToFitting As PipeFitting
            Get
                If TypeOf (_ToElement.Obj) Is Piping.Elements.PipeFitting Then
                    Return CType(_ToElement.Obj, Piping.Elements.PipeFitting)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Depth-first walk against the flow. It takes the incoming pipes of the start element that
        ''' have the same fluid, optionally only those in the same route, and then each one's own
        ''' upstream pipes. Nothing is de-duplicated, so a pipe reached along two paths is listed
        ''' once per path.
        ''' </summary>
        Public Function GetAllUpStreamPipes(inSameRoute As Boolean) As List(Of ConnectionPipe)
            Dim retVal As New List(Of ConnectionPipe)
            If FromIPipeConnectable Is Nothing Then Return retVal
            For Each pipe In FromIPipeConnectable.GetIncomingPipes
                If pipe IsNot Me AndAlso pipe.PipeFluid = Me.PipeFluid AndAlso
                    (Not inSameRoute OrElse pipe.PipeRoute Is Me.PipeRoute) Then 'CORE-192
                    retVal.Add(pipe)
                    retVal.AddRange(pipe.GetAllUpStreamPipes(inSameRoute))
                End If
            Next
            Return retVal
        End Function

        ''' <summary>
        ''' Mirror of GetAllUpStreamPipes that follows the outgoing pipes of the end element.
        ''' </summary>
        Public Function GetAllDownStreamPipes(inSameRoute As Boolean) As List(Of ConnectionPipe)
            Dim retVal As New List(Of ConnectionPipe)
            If ToIPipeConnectable Is Nothing Then Return retVal
            For Each pipe In ToIPipeConnectable.GetOutgoingPipes
                If pipe IsNot Me AndAlso pipe.PipeFluid = Me.PipeFluid AndAlso
                    (Not inSameRoute OrElse pipe.PipeRoute Is Me.PipeRoute) Then 'CORE-192
                    retVal.Add(pipe)
                    retVal.AddRange(pipe.GetAllDownStreamPipes(inSameRoute))
                End If
            Next
            Return retVal
        End Function

        ''' <summary>
        ''' A new list is built on every read, inlet accessories first and outlet accessories after
        ''' them.
        ''' </summary>
        Public ReadOnly Property GetAllAccessories As List(Of Products.ElementAccessories.PipeAccessory)
            Get
                Dim retval As New List(Of Products.ElementAccessories.PipeAccessory)
                retval.AddRange(InletAccessories)
                retval.AddRange(OutletAccessories)
                Return retval
            End Get
        End Property

        Public ReadOnly Property InletAccessories As Products.ElementAccessories.PipeAccessoryCollection
            Get
                Return _InletAccessoryCollection
            End Get
        End Property


        Public ReadOnly Property OutletAccessories As Products.ElementAccessories.PipeAccessoryCollection
            Get
                Return _OutletAccessoyCollection
            End Get
        End Property

        ''' <summary>
        ''' One product reference per accessory, in the same inlet-then-outlet order as
        ''' GetAllAccessories.
        ''' </summary>
        Public Function GetProductReferences() As IList(Of VelmeMex.Products.IProductReference) Implements VelmeMex.Products.IHasProductReferences.GetProductReferences
            Dim prodRef = New List(Of VelmeMex.Products.IProductReference)
            For Each acc In GetAllAccessories
                prodRef.Add(acc.GetProductReference)
            Next
            Return prodRef
        End Function

        ''' <summary>
        ''' Sizes each non-empty accessory collection. It needs a route with a model, since Port1 is
        ''' read at the start.
        ''' </summary>
        Public Sub SizeAccessories()
            Dim inletConModelConnection As Products.ModelConnection = PipeRoute.Model.Port1

            ' The connection resolved from the end element only decides whether sizing runs. Both
            ' collections are sized against the route model's Port1.
            If InletAccessories.Count > 0 Then
                If FromIPipeConnectable IsNot Nothing Then
                    If TypeOf (FromIPipeConnectable) Is PipeFitting Then
                        inletConModelConnection = CType(FromIPipeConnectable, PipeFitting).AccessoryModel.Port1
                    Else
                        inletConModelConnection = FromIPipeConnectable.GetConnectionPorts()(0).ModelConnection
                    End If
                End If
                If inletConModelConnection IsNot Nothing Then InletAccessories.SizeAccessories(PipeRoute.Model.Port1, True)
            End If

            If OutletAccessories.Count > 0 Then
                inletConModelConnection = PipeRoute.Model.Port1
                Dim outletConModelConnection As Products.ModelConnection = Nothing
                If ToIPipeConnectable IsNot Nothing Then
                    If TypeOf (ToIPipeConnectable) Is PipeFitting Then
                        outletConModelConnection = CType(ToIPipeConnectable, PipeFitting).AccessoryModel.Port1
                    Else
                        outletConModelConnection = ToIPipeConnectable.GetConnectionPorts()(0).ModelConnection
                    End If
                End If
                If outletConModelConnection IsNot Nothing Then OutletAccessories.SizeAccessories(PipeRoute.Model.Port1, True)
            End If

        End Sub

        ''' <summary>
        ''' Accessory families allowed on a pipe: the listed valve, fitting and instrument
        ''' functions, and only one-way or straight two-way shapes. Subclasses may override it.
        ''' </summary>
        Public Overridable ReadOnly Property AccessoriesFilter As Products.IPipeAccessoryFamilyFilter
            Get
                Dim lFilter = New Products.GenericPipeAccessoryFilter
                lFilter.Functions.AddRange({
                    Products.PipeAccessoryTable.PrimaryFunction.PipeUnions,
                    Products.PipeAccessoryTable.PrimaryFunction.PipeFittings,
                    Products.PipeAccessoryTable.PrimaryFunction.BallValve,
                    Products.PipeAccessoryTable.PrimaryFunction.GateValve,
                    Products.PipeAccessoryTable.PrimaryFunction.GlobalValve,
                    Products.PipeAccessoryTable.PrimaryFunction.SafetyValve,
                    Products.PipeAccessoryTable.PrimaryFunction.AutomaticAirVentValve,
                    Products.PipeAccessoryTable.PrimaryFunction.AutomaticFillUnit,
                    Products.PipeAccessoryTable.PrimaryFunction.StaticBalancingValve,
                    Products.PipeAccessoryTable.PrimaryFunction.CheckValve,
                    Products.PipeAccessoryTable.PrimaryFunction.Filter,
                    Products.PipeAccessoryTable.PrimaryFunction.Thermometer,
                    Products.PipeAccessoryTable.PrimaryFunction.Manometer,
                    Products.PipeAccessoryTable.PrimaryFunction.EnergyMeter,
                    Products.PipeAccessoryTable.PrimaryFunction.SystemDraining
                    })
                lFilter.NumberOfWays.AddRange({
                    Products.PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY,
                    Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_ADAPTER,
                    Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_EQUAL,
                    Products.PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER})
                Return lFilter
            End Get
        End Property

        ''' <summary>
        ''' Falls back to 14.0 for d2 and 16.0 for d1 when the route has no model; the route itself
        ''' must exist.
        ''' </summary>
        Public ReadOnly Property d2 As Double
            Get
                Return If(PipeRoute.Model?.D2, 14.0)
            End Get
        End Property

        Public ReadOnly Property d1 As Double
            Get
                Return If(PipeRoute.Model?.D1, 16.0)
            End Get
        End Property

        ''' <summary>
        ''' Gives d1 in the building's length unit: divided by 1000 by default, or passed through
        ''' UnitConverter.Convert from meter to mm when the building works in millimetres.
        ''' </summary>
        Public ReadOnly Property d1U As Double
            Get
                Dim d1Meters = d1 / 1000
                If Floor.Building.LengthUnit = Units.Length.mm Then
                    d1Meters = Units.UnitConverter.Convert(d1, Units.Length.meter, Units.Length.mm)
                End If
                Return d1Meters
            End Get
        End Property

        ''' <summary>
        ''' Pre-insulated models add twice the insulation thickness, one layer on each side,
        ''' converted to the building's length unit.
        ''' </summary>
        Public ReadOnly Property dTotalU As Double
            Get
                Dim total As Double = d1U
                If PipeRoute.ModelTable.IsPreInsulation Then
                    total += Units.ConvertDimensionsToLength(2 * PipeRoute.ModelTable.InsulationThickness, Project.Building.LengthUnit)
                End If
                Return total
            End Get
        End Property

        Public Overrides ReadOnly Property Curved3D As Boolean

            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Starts from the two end elements, which may be Nothing. The loop only drains the
        ''' worklist and adds nothing, so the result is those two end elements.
        ''' </summary>
        Public Overridable Function GetMovePipeSegmentAffectedElements() As List(Of Architectural.Elements.Element)
            Dim affectedElements As New List(Of Architectural.Elements.Element) From {FromElement, ToElement} 'List of affected elements by move
            Dim iConnectables As New List(Of IPipeConnectableElement) From {FromIPipeConnectable, ToIPipeConnectable}
            Dim pipes As New List(Of ConnectionPipe) From {Me}

            While iConnectables.Count > 0
                Dim iConnectable As IPipeConnectableElement = iConnectables(0)
                iConnectables.Remove(iConnectable)

            End While
            Return affectedElements
        End Function

        Public Function HasVerticalSegment() As Boolean
            For Each seg In Polyline.LineSegments
                If seg.IsVertical3D Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Both lengths use the fitting-adjusted polyline with true fitting dimensions, so the ends
        ''' are measured from the fitting connection points and not from the raw vertices.
        ''' </summary>
        Public ReadOnly Property Length As Double
            Get
                Return GetFinalPolyline2D(True).Length
            End Get
        End Property

        Public ReadOnly Property PolylineLength As Double
            Get
                Dim lp3D = GetFinalPolyline2D(True)
                Dim RetVal = lp3D.Length
                Return RetVal
            End Get
        End Property

        ''' <summary>
        ''' The getter returns the lowest vertex Z, relative to the floor.
        ''' </summary>
        Public Property Elevation As Double
            Get
                Dim startIndex = 0
                Dim endIndex = Polyline.Vertexes.Count
                ' With more than two vertices, an end attached to an element is left out. Z {0.5,
                ' 0.2, 0.2, 0.5} with both ends attached checks only indexes 1 and 2 and gives
                ' 0.2; a two-vertex pipe checks both vertices.
                If Polyline.Vertexes.Count > 2 Then
                    If FromElement IsNot Nothing Then startIndex += 1
                    If ToElement IsNot Nothing Then endIndex -= 1
                End If
                Dim min = CType(Polyline.Vertexes(startIndex), Geometry.Point).Z
                While startIndex < endIndex
                    If min > CType(Polyline.Vertexes(startIndex), Geometry.Point).Z Then
                        min = CType(Polyline.Vertexes(startIndex), Geometry.Point).Z
                    End If
                    startIndex += 1
                End While
                Return min
            End Get
            Set(value As Double)
                ' Adds the difference from the current elevation to each vertex that may move.
                ' Ends attached to non-fitting elements stay put, as do vertices level with their
                ' neighbour. The loop shifts vertices in place, so later SameZ checks compare
                ' against predecessors that have already moved.
                Dim newElevation As Double = value - Me.Elevation
                Dim endVertex = Polyline.Vertexes.Count
                Dim lastVertex = Polyline.Vertexes.Count - 1
                For vertexIndex = 0 To lastVertex
                    Dim lOk As Boolean = True
                    If vertexIndex = 0 AndAlso FromElement IsNot Nothing AndAlso FromFitting Is Nothing Then
                        lOk = False
                    ElseIf vertexIndex = endVertex - 1 AndAlso ToElement IsNot Nothing AndAlso ToFitting Is Nothing Then
                        lOk = False
                    ElseIf vertexIndex > 0 AndAlso CType(Polyline.Vertexes(vertexIndex - 1), Geometry.Point).SameZ(Polyline.Vertexes(vertexIndex)) Then
                        lOk = False
                    ElseIf vertexIndex = endVertex - 2 AndAlso CType(Polyline.Vertexes(vertexIndex + 1), Geometry.Point).SameZ(Polyline.Vertexes(vertexIndex)) Then
                        lOk = False
                    End If
                    If lOk Then Polyline.Vertexes(vertexIndex).Z += newElevation
                Next
            End Set
        End Property

        ''' <summary>
        ''' Raw polyline ends, not replaced by fitting points. An empty polyline gives Nothing.
        ''' </summary>
        Public ReadOnly Property FromPoint As VelmeMex.Geometry.Point
            Get
                If Polyline.Vertexes.Count > 0 Then
                    Return Polyline.Vertexes(0)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property ToPoint As VelmeMex.Geometry.Point
            Get
                If Polyline.Vertexes.Count > 0 Then
                    Return Polyline.Vertexes(Polyline.Vertexes.Count - 1)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Property Polyline As VelmeMex.Geometry.Polyline Implements Architectural.Elements.IPolyline.Polyline
            Get
                Return _Polyline
            End Get
            Set(value As VelmeMex.Geometry.Polyline)
                _Polyline = value
            End Set
        End Property

        ''' <summary>
        ''' Returns a floor-relative copy whose ends are replaced by the connection points of any
        ''' fittings attached there. Passing True asks the fittings for their true dimensions.
        ''' </summary>
        Public Function GetFinalPolyline2D(Optional lUseTrueFittingDims As Boolean = False) As VelmeMex.Geometry.Polyline

            ' Works on a copy, so the stored Polyline is never changed here.
            Dim lp2D = New Geometry.Polyline(Me.Polyline)

            'Add Plane
            lp2D.AddZ(Floor.Elevation)

            'Set FromPoint if exists
            If FromFitting IsNot Nothing Then
                Dim v1 = New Geometry.Vertex(FromFitting.GetConnectionPoint(Me, lUseTrueFittingDims), 0.0)
                ' The fitting point is relative to the fitting's own floor, so that floor's
                ' elevation is added. A fitting on floor 0.0 with point Z 3.2 is absolute 3.2, and
                ' this pipe on a floor at 3.0 ends up at 0.2 after the shift back.
                v1.Z += FromFitting.Floor.Elevation
                lp2D.Vertexes(0).X = v1.X
                lp2D.Vertexes(0).Y = v1.Y
                lp2D.Vertexes(0).Z = v1.Z
            End If

            'Set ToPoint if exists
            If ToFitting IsNot Nothing Then
                Dim v1 = New Geometry.Vertex(ToFitting.GetConnectionPoint(Me, lUseTrueFittingDims), 0.0)
                v1.Z += ToFitting.Floor.Elevation
                lp2D.Vertexes(lp2D.Vertexes.Count - 1).X = v1.X
                lp2D.Vertexes(lp2D.Vertexes.Count - 1).Y = v1.Y
                lp2D.Vertexes(lp2D.Vertexes.Count - 1).Z = v1.Z
            End If

            ' Removes the elevation added at the start, returning every vertex to this pipe's
            ' floor frame.
            lp2D.AddZ(-Floor.Elevation)

            Return lp2D
        End Function

        ''' <summary>
        ''' Returns absolute-Z geometry. By default the fitting-adjusted ends are used;
        ''' RemoveFittingsLength False takes a raw copy instead.
        ''' </summary>
        Public Function GetFinalPolyline3D(Optional RemoveFittingsLength As Boolean = True, Optional RemoveAccessoriesLength As Boolean = False) As VelmeMex.Geometry.Polyline
            Dim lp3D As Geometry.Polyline = Nothing
            If RemoveFittingsLength Then
                lp3D = GetFinalPolyline2D(True)
            Else
                lp3D = New Geometry.Polyline(Me.Polyline)
            End If
            lp3D.AddZ(Floor.Elevation)

            ' Pulls the ends inwards by the accessory lengths: the first vertex is offset along
            ' the first segment by the inlet length, and the last along the last segment by the
            ' negated outlet length. It needs at least two vertices.
            If RemoveAccessoriesLength AndAlso lp3D.Vertexes.Count > 1 Then
                Dim lastVertex = lp3D.Vertexes.Count - 1
                Dim lastLineSegment = lp3D.LineSegments.Count - 1

                CType(lp3D.Vertexes.Item(0), Geometry.Point).SetOffsetFrom(
                        CType(lp3D.Vertexes.Item(0), Geometry.Point),
                        lp3D.LineSegments.Item(0),
                        InletAccessories.Length
                        )

                CType(lp3D.Vertexes.Item(lastVertex), Geometry.Point).SetOffsetFrom(
                        CType(lp3D.Vertexes.Item(lastVertex), Geometry.Point),
                        lp3D.LineSegments.Item(lastLineSegment),
                        -OutletAccessories.Length
                        )
            End If
            Return lp3D
        End Function

        Public Property ActiveVertex As Integer
            Get
                Return _ActiveVertex
            End Get
            Set(value As Integer)
                _ActiveVertex = value
            End Set
        End Property

        ''' <summary>
        ''' Gives the absolute, fitting-adjusted end vertex for an end element, or Nothing when the
        ''' element is at neither end.
        ''' </summary>
        Public Function GetVertexFromElement(element As Architectural.Elements.Element) As Geometry.Vertex
            Dim lp3D = GetFinalPolyline3D(True, False)
            If element Is Me.FromElement Then Return lp3D.FirstVertex
            If element Is Me.ToElement Then Return lp3D.LastVertex
            Return Nothing
        End Function

        ''' <summary>
        ''' Pairs a link with its distance so that GetClosestPipeLink can sort them.
        ''' </summary>
        <DebuggerDisplay("{PipeLink.Name}")>
        Public Structure PipeLinkDist
            Public PipeLink As PipeLink
            Public Distance As Double
        End Structure

        ''' <summary>
        ''' Measures the 3D distance from each link's port to this pipe's end vertex at that link's
        ''' element and returns the nearest link. An empty sequence makes First throw
        ''' InvalidOperationException.
        ''' </summary>
        Public Function GetClosestPipeLink(pipeLinks As IEnumerable(Of PipeLink)) As PipeLink
            Dim closestPipeLink As PipeLink

            Dim dists As New List(Of PipeLinkDist)

            For Each link In pipeLinks

                Dim dist As New PipeLinkDist
                dist.PipeLink = link
                Dim portPt = link.PortOnElement.Point
                Dim distPtVertex = GetVertexFromElement(link.Element)
                dist.Distance = portPt.Distance3D(distPtVertex)

                dists.Add(dist)

            Next

            ' Sorts ascending by distance, so the first entry is the nearest.
            dists.Sort(Function(a, b) IIf(a.Distance < b.Distance, -1, 1))
            closestPipeLink = dists.First.PipeLink

            Return closestPipeLink
        End Function

        ''' <summary>
        ''' Decides whether the pipe shows on a given floor. Its own floor always does; any other
        ''' floor needs the pipe to be a riser whose absolute Z range overlaps that floor.
        ''' </summary>
        Public Overrides ReadOnly Property IsVisibleInFloor(floor As VelmeMex.Architectural.Elements.Floor) As Boolean
            Get
                If floor Is Me.Floor Then Return True

                If RiserColumn Is Nothing Then Return False
                Dim lp3D As New Geometry.Polyline(Polyline)

                'Physical z from points
                lp3D.AddZ(Me.Floor.Elevation)

                ' Z values are made absolute and rounded to 5 decimals on both sides, so
                ' floating-point noise at a floor boundary does not decide the result.
                Dim minZ As Double = CType(lp3D.Vertexes(0), Geometry.Point).Z
                Dim maxZ As Double = CType(lp3D.Vertexes(0), Geometry.Point).Z
                For Each v In lp3D.Vertexes()
                    If minZ > CType(v, Geometry.Point).Z Then minZ = CType(v, Geometry.Point).Z
                    If maxZ < CType(v, Geometry.Point).Z Then maxZ = CType(v, Geometry.Point).Z
                Next

                minZ = System.Math.Round(minZ, 5)
                maxZ = System.Math.Round(maxZ, 5)

                ' A riser spanning absolute Z 0..6 is visible on a floor at 6.0 of height 3,
                ' because 9 > 0 and 6 <= 6. A floor at 9.0 fails the second test.
                If System.Math.Round(floor.Elevation + floor.Height, 5) > minZ AndAlso
                     System.Math.Round(floor.Elevation, 5) <= maxZ Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        Public Overridable Property Color As System.Drawing.Color
            Get
                Return _Color.SystemColor
            End Get
            Set(value As System.Drawing.Color)
                _Color.SystemColor = value
            End Set
        End Property

        Public Property FilletRadius As Double
            Get
                Return _FilletRadius.Value
            End Get
            Set(value As Double)
                _FilletRadius.Value = value
            End Set
        End Property

        Public Property PenWidth As Double
            Get
                Return _PenWidth.Value
            End Get
            Set(value As Double)
                _PenWidth.Value = value
            End Set
        End Property

        Public Property FromElementConnectionPortName As String
            Get
                Return _FromElementConnectionPortName.Value
            End Get
            Set(value As String)
                _FromElementConnectionPortName.Value = value
            End Set
        End Property

        Public Property ToElementConnectionPortName As String
            Get
                Return _ToElementConnectionPortName.Value
            End Get
            Set(value As String)
                _ToElementConnectionPortName.Value = value
            End Set
        End Property

        Public Overridable Property LineType As String
            Get
                Return _LineType.Value
            End Get
            Set(value As String)
                _LineType.Value = value
            End Set
        End Property

        Public Overridable Property LineTypeScale As Double
            Get
                Return _LineTypeScale.Value
            End Get
            Set(value As Double)
                _LineTypeScale.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Grip rules: for mixed heating water only flexible pipes allow moves. A pipe with no
        ''' vertical segment allows moving its first or last vertex only at an unattached end. Any
        ''' vertical segment blocks the move.
        ''' </summary>
        Public Overridable Function CanMoveGrip(p As Geometry.Point) As Boolean
            Dim lp2D = GetFinalPolyline2D(False)

            If PipeFluid = Piping.Elements.PipeRunningFluid.HeatingWaterMix Then
                If Material = PipeMaterials.Flexible Then
                    Return True
                Else
                    Return False
                End If
            ElseIf HasVerticalSegment = False Then
                If p Is lp2D.FirstVertex AndAlso FromElement Is Nothing Then
                    Return True
                ElseIf p Is lp2D.LastVertex AndAlso ToElement Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Builds the editing grips, with the tag grip first when the tag is shown and has text.
        ''' </summary>
        Public Overrides ReadOnly Property Grips As List(Of Architectural.Elements.aPoint)
            Get
                Dim lGrips As New List(Of Architectural.Elements.aPoint)
                'First: Tag text
                If TagTextVisible AndAlso Not String.IsNullOrWhiteSpace(TagText.Trim) Then
                    lGrips.Add(New Architectural.Elements.aPoint(TagPoint, Me, Architectural.Elements.aPoint.PointType.TagText))
                End If

                Dim lpl3D = Polyline
                Dim lSegments = lpl3D.PolySegments
                Dim segmentCount = lSegments.Count
                Dim lsegIndex As Integer = 0
                For Each seg In lSegments
                    If CanMoveGrip(seg.StartVertex) Then
                        Dim tp = If(seg.IsVertical3D, Architectural.Elements.aPoint.PointType.VerticalExtremities, Architectural.Elements.aPoint.PointType.HorizontalExtremities)
                        ' The first segment contributes its start and the last segment its end.
                        ' Middle segments contribute their start only when the previous segment is
                        ' not vertical. A single segment therefore gives only its start.
                        If lsegIndex = 0 Then
                            lGrips.Add(New Architectural.Elements.aPoint(seg.StartVertex, Me, tp))
                        ElseIf lsegIndex = segmentCount - 1 Then
                            lGrips.Add(New Architectural.Elements.aPoint(seg.EndVertex, Me, tp))
                        ElseIf Not lSegments(lsegIndex - 1).IsVertical3D Then
                            lGrips.Add(New Architectural.Elements.aPoint(seg.StartVertex, Me, tp))
                        End If
                        ' A grip on a vertical segment carries that segment as a line in
                        ' ExtraProperties, so the editor has the segment alongside the point.
                        If seg.IsVertical3D Then
                            lGrips.Last.ExtraProperties = New Geometry.Line(seg.StartVertex, seg.EndVertex, "")
                        End If
                    End If
                    ' For mixed heating water, a flexible pipe gets a midpoint grip on each
                    ' segment. A rigid one gets a grip at an end attached to a non-fitting
                    ' element, checking the start first.
                    If PipeFluid = Piping.Elements.PipeRunningFluid.HeatingWaterMix Then
                        If Material = PipeMaterials.Flexible Then
                            Dim pt As New Architectural.Elements.aPoint(seg.MidPoint, Me, Architectural.Elements.aPoint.PointType.CenterOfFlexiblePipe)
                            pt.ExtraProperties = seg
                            lGrips.Add(pt)
                        Else
                            If FromFitting Is Nothing AndAlso FromElement IsNot Nothing Then
                                lGrips.Add(New Architectural.Elements.aPoint(FromPoint, Me, Architectural.Elements.aPoint.PointType.VerticalExtremities))
                                lGrips.Last.ExtraProperties = New Geometry.Line(seg.StartVertex, seg.EndVertex, "")
                            ElseIf ToFitting Is Nothing AndAlso ToElement IsNot Nothing Then
                                lGrips.Add(New Architectural.Elements.aPoint(ToPoint, Me, Architectural.Elements.aPoint.PointType.VerticalExtremities))
                                lGrips.Last.ExtraProperties = New Geometry.Line(seg.StartVertex, seg.EndVertex, "")
                            End If
                        End If
                    Else
                        ' Other fluids get a midpoint grip on every segment, typed
                        ' VerticalExtremities and carrying the segment line.
                        Dim addHere As Boolean = True
                        If addHere Then
                            Dim gp As New Architectural.Elements.aPoint(seg.MidPoint, Me, Architectural.Elements.aPoint.PointType.VerticalExtremities)
                            gp.ExtraProperties = New Geometry.Line(seg.StartVertex, seg.EndVertex, "")
                            lGrips.Add(gp)
                        End If
                    End If

                    lsegIndex += 1

                Next
                Return lGrips
            End Get

        End Property
#End Region

#Region "Conversions"

        Public Overrides Sub Displace(DisplacementVector As Geometry.Line)

        End Sub

        ''' <summary>
        ''' Hit test. It starts with a quick box rejection, then checks the distance to the
        ''' segments, then checks inside the tag outline.
        ''' </summary>
        Public Overrides Function IsPointInside(p As VelmeMex.Geometry.Point, Optional Threshold As Double = 0.05) As Boolean
            Dim lLines = GetFinalPolyline2D().LineSegments

            'Check Not inBox or (Not TagInBox)
            If Not BoundingBox.IsPointInside(p, 0) AndAlso Not TagBoundingBox?.IsPointInside(p, 0) Then
                Return False
            End If

            For Each lLine In lLines
                If lLine.IsVertical3D Then
                    ' A vertical segment is a hit within d1 divided by 1000 in plan of its point;
                    ' other segments use their enclosing rectangle widened by Threshold.
                    If p.Distance2D(lLine.FromPoint) < (d1 / 1000.0) Then
                        Return True
                    End If
                Else
                    Dim el = lLine.GetEnclosingRectangle(Threshold)
                    If el.Includes(p) Then Return True
                End If
            Next

            'Return False if not inside pipeRoute lines
            'Check if inside Tag-rectangle
            If TagTextVisible AndAlso TagBoundingBox?.IsPointInside(p, 0) AndAlso CType(_TagPolyline, Geometry.Polyline).Includes(p) Then
                Return True
            Else
                Return False
            End If

        End Function

        Public Overrides Function Overlaps(other As VelmeMex.Architectural.Elements.Element) As VelmeMex.Geometry.Polyline

            Return Nothing

        End Function

        ''' <summary>
        ''' Refreshes the derived geometry in order. The bounding box comes from the raw vertices
        ''' expanded by 0.05, then the accessories are laid out, then the tag outline is rebuilt.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            'Update or create entity
            _BoundingBox = New VelmeMex.Geometry.Box(_Polyline.Vertexes).ExpandBy(0.05)
            UpdateAccessoriesGeometry()
            UpdateTagBoxAndPolyline()

        End Sub

        ''' <summary>
        ''' Places both accessory chains against the end connection ports. It does nothing while
        ''' _Initializing is set.
        ''' </summary>
        Public Sub UpdateAccessoriesGeometry()
            If _Initializing Then Exit Sub

            Dim pipeName = Me.Name

            Dim lpl3D As Geometry.Polyline = Nothing
            Dim fromConPort = FromConnectionPort
            ' With no linked port at the start, a temporary inlet port is made along the first
            ' segment. This path reads PipeRoute.Model, so it needs a route with a model.
            If fromConPort Is Nothing Then
                lpl3D = GetFinalPolyline3D(True, False)
                Dim fv = lpl3D.FirstVertex
                ' The end vertex copy is offset by 1.0 along the first segment, and the port line
                ' runs from FromPoint to that point.
                fv.SetOffset(GetFinalPolyline3D(True, False).FirstSegment, +1.0) 'Rotate
                fromConPort = New Products.ConnectionPort(
                    New Geometry.Line(FromPoint, fv, ""),
                     PipeRoute.Model.Port1,
                     Products.ModelConnection.Directions.Inlet, Products.ConnectionPort.ConnectionTypes.Undefined,
                     PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1", Nothing, Nothing, 0.08)
            End If
            ' The inlet chain is laid out from the port with no extra offset.
            InletAccessories.UpdateGeometry(fromConPort, False, 0.0)

            Dim toConPort = ToConnectionPort
            If toConPort Is Nothing Then
                ' The absolute polyline computed for the inlet is reused when the outlet also
                ' needs a temporary port.
                If lpl3D Is Nothing Then lpl3D = GetFinalPolyline3D(True, False)
                Dim lv = lpl3D.LastVertex
                lv.SetOffset(GetFinalPolyline3D(True, False).LastSegment, +1.0) 'Rotate
                toConPort = New Products.ConnectionPort(
                    New Geometry.Line(ToPoint, lv, ""),
                     PipeRoute.Model.Port1,
                     Products.ModelConnection.Directions.Outlet, Products.ConnectionPort.ConnectionTypes.Undefined,
                     PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port2", Nothing, Nothing, 0.08)
            End If
            OutletAccessories.UpdateGeometry(toConPort, False, 0.0)

        End Sub

        ''' <summary>
        ''' 2D drawing is delegated to PipeSketcher with the project's units and pipe settings, so a
        ''' route is required.
        ''' </summary>
        Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument,
                                            selected As Boolean,
                                            sketchType As VelmeMex.Architectural.Sketches.Sketcher2D.SketchType,
                                            Optional forFloor As VelmeMex.Architectural.Elements.Floor = Nothing) As VelmeMex.Architectural.Sketches.Sketch

            Return Sketches.PipeSketcher.GetPipe2DSketch(Document, Me, selected, Project.Units, sketchType, Project.PipeSettings)

        End Function

        ''' <summary>
        ''' Debug names are added after the 3D sketch is built, only when the building's view
        ''' settings ask for them.
        ''' </summary>
        Public Overrides Function GetSketch3D(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean) As Architectural.Sketches.Sketch
            Dim sketch = Sketches.PipeSketcher.GetPipe3DSketch(Document, Me, selected, 0.0, Project.Building.ViewSettings.CylinderResolution)
            'Adding Names only after that (They are not affected by level-height change)
            If Floor.Building.ViewSettings.AddElementNamesToDebug Then sketch.AddDebugNames()
            Return sketch
        End Function

        ''' <summary>
        ''' Scans the accessory lists of every manifold in the building and keeps those with a
        ''' connection point at either end of this pipe. The cost grows with the total number of
        ''' accessories.
        ''' </summary>
        Public Function GetPipeOriginatingManifoldAccessories() As IEnumerable(Of Products.ElementAccessories.PipeAccessory)
            Dim lAccessories = Project.Building.Elements.OfType(Of Manifold).ToList.SelectMany(Function(m) m.ListsWithAccessories).SelectMany(Function(l) CType(l, IEnumerable(Of Products.ElementAccessories.PipeAccessory))).ToList
            Dim retVal = lAccessories.Where(Function(acc) Touches(acc)).ToList

            Return retVal 'CATCH-18
        End Function

        ''' <summary>
        ''' Same scan over every element that carries accessories, not only manifolds.
        ''' </summary>
        Public Function GetPipeOriginatingPipeConnectableElementsAccessories() As IEnumerable(Of Products.ElementAccessories.PipeAccessory)
            Dim lAccessories = Project.Building.Elements.OfType(Of IPipeConnectableWithAccessories).ToList.SelectMany(Function(m) m.ListsWithAccessories).SelectMany(Function(l) CType(l, IEnumerable(Of Products.ElementAccessories.PipeAccessory))).ToList
            Dim retVal = lAccessories.Where(Function(acc) Touches(acc)).ToList
            Return retVal 'CATCH-18
        End Function

        ''' <summary>
        ''' Contact is tested at the two ends of the absolute, fitting-adjusted polyline, with
        ''' accessory lengths kept in.
        ''' </summary>
        Public Function Touches(accessory As Products.ElementAccessories.PipeAccessory) As Boolean
            Dim finalPolyline = GetFinalPolyline3D(True, False)
            Dim fixingPoints As Geometry.Point() = {finalPolyline.FirstVertex, finalPolyline.LastVertex}
            Return accessory.HasAnyConnectionPoint(fixingPoints)
        End Function

        ''' <summary>
        ''' Error reporting is delegated to an ErrorInfo bound to this pipe, which also answers the
        ''' IDataErrorInfo members below.
        ''' </summary>
        Public Sub SetError(err As String) Implements DataTypes.IHasErrorInfo.SetError
            _errInfo.SetError(err)
        End Sub

        Public Sub SetPropertyError(propertyPath As String, err As String) Implements DataTypes.IHasErrorInfo.SetPropertyError
            _errInfo.SetPropertyError(propertyPath, err)
        End Sub

        Dim _errInfo As New VelmeMex.Reflection.ErrorInfo(Me)

        Public ReadOnly Property [Error] As String Implements System.ComponentModel.IDataErrorInfo.Error
            Get
                Return _errInfo.Error
            End Get
        End Property

        Public ReadOnly Property Item(ByVal columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
            Get
                Return _errInfo(columnName)
            End Get
        End Property

        ''' <summary>
        ''' Flexible pipes are sketched in simplified form; subclasses may override this.
        ''' </summary>
        Public Overridable ReadOnly Property SimplifiedSketching As Boolean
            Get
                Return IsFlexible
            End Get
        End Property
#End Region

#Region "Quantity Estimation"

        ''' <summary>
        ''' Lists one quantity item per accessory, with quantity 1 and the catalogue number. Images
        ''' come from a cache created for this call, and each item's key is built from the pipe name
        ''' and the accessory's position in its collection.
        ''' </summary>
        Public Function GetQuantityEstimationItems() As List(Of QuantityEstimation.Item) Implements ICountable.GetQuantityEstimationItems
            Dim items As New List(Of QuantityEstimation.Item)
            Dim cache = New Imaging.Cache(Imaging.Cache.CachingModes.Internal)

            For Each acc In InletAccessories
                items.Add(New QuantityEstimation.Item(acc.Model, cache.GetCachedImage("Accessories\" & acc.Table.Image), Name & "In-" & InletAccessories.IndexOf(acc), acc.Table.Name, acc.Model.ToString, 1, -1, 0, acc.Model.CatalogueNo))
            Next

            For Each acc In OutletAccessories
                items.Add(New QuantityEstimation.Item(acc.Model, cache.GetCachedImage("Accessories\" & acc.Table.Image), Name & "In-" & OutletAccessories.IndexOf(acc), acc.Table.Name, acc.Model.ToString, 1, -1, 0, acc.Model.CatalogueNo))
            Next

            Return items
        End Function

#End Region

#Region "Architectural Elements Properties"
        Public Property TagTextAngle As Double
            Get
                Return _TagTextAngle.Value
            End Get
            Set(value As Double)
                _TagTextAngle.Value = value
            End Set
        End Property

        <PropertyCategory(Localization.Attributes.PropertyCategory.Inscriptions)>
        <LocalizedNames("Text angle [°]", "Γωνία κειμένου [°]")>
        Public Property TagTextAngleDeg As Double
            Get
                ' Converted to degrees and rounded to a whole number, so 0.5236 rad reads as 30.
                ' The setter converts back without rounding.
                Return System.Math.Round(VelmeMex.Math.Util.RToD(TagTextAngle), 0)
            End Get
            Set(value As Double)
                TagTextAngle = VelmeMex.Math.Util.DToR(value)
            End Set
        End Property

        <PropertyCategory(Localization.Attributes.PropertyCategory.Inscriptions)>
        <LocalizedNames("Text height", "Ύψος κειμένου")>
        Public Property TagTextHeight As Double
            Get
                ' In the project-wide tag mode the project setting wins; the setter still writes
                ' the per-pipe value, which only matters in the other modes.
                Select Case Project.PipeSettings.PipeRouteTagEnum
                    Case PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes
                        Return CDbl(Project.PipeSettings.TagTextHeight)
                    Case Else
                        Return _TagTextHeight.Value

                End Select
            End Get
            Set(value As Double)
                _TagTextHeight.Value = value
            End Set
        End Property

        <PropertyCategory(Localization.Attributes.PropertyCategory.Inscriptions)>
        <LocalizedNames("Text color", "Χρώμα κειμένου")>
        Public Property TagTextColor As System.Drawing.Color
            Get
                ' Same override rule as TagTextHeight, applied to the tag colour.
                Select Case Project.PipeSettings.PipeRouteTagEnum
                    Case PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes
                        Return Project.PipeSettings.TagTextColor
                    Case Else
                        Return _TagTextColor.SystemColor
                End Select

            End Get
            Set(value As System.Drawing.Color)
                _TagTextColor.SystemColor = value
            End Set
        End Property

        <PropertyCategory(Localization.Attributes.PropertyCategory.Inscriptions)>
        <LocalizedNames("Insertion point", "Σημείο εισαγωγής")>
        Public Property TagPoint As VelmeMex.Geometry.Point
            Get
                Return _TagPoint
            End Get
            Set(value As VelmeMex.Geometry.Point)
                ' Stores a copy, so later changes to the caller's point do not move the tag.
                _TagPoint = New Geometry.Point(value)
            End Set
        End Property

        <PropertyCategory(Localization.Attributes.PropertyCategory.Inscriptions)>
        <LocalizedNames("Pipe material and diameter ?", "Υλικό και Διάμετρος σωλήνα ?")>
        Public Property TagTextShowMaterialAndDiameter As Boolean
            Get
                Return _TagTextShowMaterialAndDiameter.Value
            End Get
            Set(value As Boolean)
                _TagTextShowMaterialAndDiameter.Value = value
            End Set
        End Property

        <PropertyCategory(Localization.Attributes.PropertyCategory.Inscriptions)>
        <LocalizedNames("Pipe length ?", "Μήκος σωλήνα ?")>
        Public Property TagTextShowLength As Boolean
            Get
                Return _TagTextShowLength.Value
            End Get
            Set(value As Boolean)
                _TagTextShowLength.Value = value
            End Set
        End Property

        <PropertyCategory(Localization.Attributes.PropertyCategory.Inscriptions)>
        <LocalizedNames("Branch name ?", "Όνομα κλάδου ?")>
        Public Property TagTextShowPipeRouteName As Boolean
            Get
                Return _TagTextShowPipeRouteName.Value
            End Get
            Set(value As Boolean)
                _TagTextShowPipeRouteName.Value = value
            End Set
        End Property

        <PropertyCategory(Localization.Attributes.PropertyCategory.Inscriptions)>
        <LocalizedNames("Show tag ?", "Δείξε ετικέτα ?")>
        Public Property TagTextVisible As Boolean
            Get
                ' In ToAllPipeRoutes mode the tag is visible once placed (a point at the origin is
                ' not placed, as PipeSketcher draws it) and its box is built on first read. This getter
                ' can therefore run UpdateGeometry. NonePipeRoute hides it; any other mode falls
                ' through to the per-pipe value.
                Select Case Project.PipeSettings.PipeRouteTagEnum
                    Case PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes
                        If TagBoundingBox Is Nothing Then
                            UpdateGeometry()
                        End If
                        Return Not (TagPoint.X = 0 AndAlso TagPoint.Y = 0)
                    Case PipeSettings.ProjectShowPipeRouteTag.NonePipeRoute
                        Return False
                End Select
                Return _TagTextVisible.Value
            End Get
            Set(value As Boolean)
                _TagTextVisible.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Joins the tag lines with ", ". With no route or no project the result is empty.
        ''' </summary>
        Public ReadOnly Property TagText As String
            Get
                Dim lTagLines As New List(Of String)
                If PipeRoute IsNot Nothing AndAlso Project IsNot Nothing Then

                    Dim ProjectSettings = PipeRoute.Project.PipeSettings
                    ' The domestic fluid markers are added before the mode check, but the
                    ' NonePipeRoute case still returns an empty string.
                    If PipeFluid = PipeRunningFluid.DomesticColdWater Then
                        lTagLines.Add("KNX")
                    ElseIf PipeFluid = PipeRunningFluid.DomesticHotWater Then
                        lTagLines.Add("ZNX")
                    End If
                    Select Case ProjectSettings.PipeRouteTagEnum
                        Case PipeSettings.ProjectShowPipeRouteTag.NonePipeRoute
                            Return ""
                        ' In the project-wide mode the project flags choose the lines. With route
                        ' name and length enabled the text reads like "R1, Ltot=12.50 m", using
                        ' the route's total length and not this pipe's.
                        Case PipeSettings.ProjectShowPipeRouteTag.ToAllPipeRoutes
                            If ProjectSettings.AddPipeRouteNameToPipeTag Then
                                lTagLines.Add(PipeRoute.Name)
                            End If
                            If ProjectSettings.AddMaterialAndDiameterToPipeTag AndAlso PipeRoute.Model IsNot Nothing Then
                                lTagLines.Add(PipeRoute.Model.ShortName)
                            End If
                            If ProjectSettings.AddLengthToPipeTag Then
                                lTagLines.Add($"{VelmeMex.Applications.SimpleLocalization.L("Ltot", "Lολ")}={PipeRoute.Length:N2} m")
                            End If
                        ' Per-route mode uses this pipe's own tag flags in the same order: name,
                        ' model short name, then length.
                        Case PipeSettings.ProjectShowPipeRouteTag.PerPipeRouteCase
                            If TagTextShowPipeRouteName Then lTagLines.Add(PipeRoute.Name)
                            If TagTextShowMaterialAndDiameter AndAlso PipeRoute.Model IsNot Nothing Then
                                lTagLines.Add(PipeRoute.Model.ShortName)
                            End If
                            If TagTextShowLength Then
                                lTagLines.Add($"{VelmeMex.Applications.SimpleLocalization.L("Ltot", "Lολ")}={PipeRoute.Length:N2} m")
                            End If
                    End Select
                End If
                Return String.Join(", ", lTagLines)
            End Get
        End Property

        ''' <summary>
        ''' Gives only the route name when that flag is set, otherwise an empty string. It needs a
        ''' route whenever the flag is set.
        ''' </summary>
        Private Function GetPipeNameForTag() As String 'CORE-563
            Dim pipeTagStringLines As New List(Of String)
            If TagTextShowPipeRouteName Then pipeTagStringLines.Add(PipeRoute.Name)
            Return String.Join(".", pipeTagStringLines)
        End Function

        Public Overrides ReadOnly Property ShortDescription As String
            Get
                Return $"{Name}:{Polyline.ShortDescription}"
            End Get
        End Property

        ''' <summary>
        ''' Returns the raw vertices without an end that sits on a manifold, so a pipe between two
        ''' manifolds loses both ends.
        ''' </summary>
        Public Overridable Function GetAllPolylineVertexesExceptManifoldPoints() As IList(Of Geometry.Vertex) 'CORE-175
            Dim vertexes As List(Of Geometry.Vertex) = New List(Of Geometry.Vertex)
            Dim index As Integer = -1
            For Each vertex In Me.Polyline.Vertexes
                index += 1
                If index = 0 AndAlso FromManifold IsNot Nothing Then
                    Continue For
                ElseIf index = Me.Polyline.Vertexes.Count - 1 AndAlso ToManifold IsNot Nothing Then
                    Continue For
                Else
                    vertexes.Add(vertex)
                End If
            Next
            Return vertexes
        End Function

        ''' <summary>
        ''' Two checks on the route's hydraulics, V against Vmax and R against Rmax, both reported
        ''' even when they pass.
        ''' </summary>
        Public Function Validate() As TSystem.ComponentModel.Validations.ValidationResultGroup Implements VelmeMex.TSystem.ComponentModel.Validations.IValidatableObject.Validate
            Return New TSystem.ComponentModel.Validations.ValidationResultGroup(Me, Nothing).With(
                TSystem.ComponentModel.Validations.ValidationResult.Validation("PipeRoute.V").FailWhen(Function() PipeRoute.V > PipeRoute.Vmax).WithFailMessage("V > Vmax").NotifyOnPass,
                TSystem.ComponentModel.Validations.ValidationResult.Validation("PipeRoute.R").FailWhen(Function() PipeRoute.R > PipeRoute.Rmax).WithFailMessage("R > Rmax").NotifyOnPass)
        End Function

        ''' <summary>
        ''' Height span in absolute elevation. HeightSpan_FloorRelative below uses the raw
        ''' floor-relative vertices.
        ''' </summary>
        Public Overrides ReadOnly Property HeightSpan As Geometry.HeightSpan
            Get
                Return New Geometry.HeightSpan(Polyline).DisplaceBy(Floor.Elevation)
            End Get
        End Property

        Public ReadOnly Property HeightSpan_FloorRelative As Geometry.HeightSpan
            Get
                Return New Geometry.HeightSpan(Polyline)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Red for supply and domestic hot water, blue for return and domestic cold water. Any
        ''' other fluid throws KeyNotFoundException on the lookup.
        ''' </summary>
        Public Shared Function GetColor(pipeFluid As PipeRunningFluid) As System.Drawing.Color

            Dim d As New Dictionary(Of PipeRunningFluid, System.Drawing.Color)
            d.Add(PipeRunningFluid.HeatingWaterSupply, System.Drawing.Color.Red)
            d.Add(PipeRunningFluid.HeatingWaterReturn, System.Drawing.Color.Blue)
            d.Add(PipeRunningFluid.DomesticHotWater, System.Drawing.Color.Red)
            d.Add(PipeRunningFluid.DomesticColdWater, System.Drawing.Color.Blue)

            Return d(pipeFluid)

        End Function

        Public ReadOnly Property IsDomesticFlow As Boolean
            Get
                Return (PipeFluid = PipeRunningFluid.DomesticColdWater) OrElse (PipeFluid = PipeRunningFluid.DomesticHotWater)
            End Get
        End Property

        ''' <summary>
        ''' Attaches a fitting pair and names it after the pipe. A pipe "P1" running from Z 3 down
        ''' to Z 0 names its start fitting "P1.Top" and its end "P1.Bottom"; equal heights name the
        ''' start "Bottom". Nothing is ignored.
        ''' </summary>
        Public Sub SetFittings(fittings As PipeFittingTouple)

            If fittings Is Nothing Then Exit Sub
            Me.FromElement = fittings.Inlet
            Me.ToElement = fittings.Outlet

            If Me.FromPoint.Z > Me.ToPoint.Z Then
                Me.FromElement.Name = String.Format("{0}.Top", Me.Name)
                Me.ToElement.Name = String.Format("{0}.Bottom", Me.Name)
            Else
                Me.FromElement.Name = String.Format("{0}.Bottom", Me.Name)
                Me.ToElement.Name = String.Format("{0}.Top", Me.Name)
            End If

        End Sub

        ''' <summary>
        ''' Needs both ends set, since the element names are read directly.
        ''' </summary>
        Public ReadOnly Property DebugStringN3 As String
            Get
                Return $"{Name}: {PipeFluid} from {FromElement.Name} to {ToElement.Name} {Polyline.DebugStringN3}"
            End Get
        End Property

        ''' <summary>
        ''' Renders pipes as a text table with name, fluid, both ends and the vertex string, plus
        ''' any extra property columns. An empty input gives an empty string.
        ''' </summary>
        Public Shared Function Tabulate(pipes As IEnumerable(Of ConnectionPipe), ParamArray extraColumns As String()) As String
            If Not pipes.Any Then Return String.Empty

            Dim properties = New String() {NameOf(Name), NameOf(PipeFluid), NameOf(FromElement), NameOf(ToElement), "Vertexes"}.Concat(extraColumns)
            Dim t = New TSystem.Text.Table(Of ConnectionPipe)(pipes, properties.ToArray).WithNewColumnHeader(NameOf(FromElement), "From").WithNewColumnHeader(NameOf(ToElement), "To")
            t.Columns.Single(Function(c) c.Header = "Vertexes").ValueGetter = Function(p As ConnectionPipe) p.Polyline.DebugStringN3
            Return t.Stringify()
        End Function

        ''' <summary>
        ''' Risers rank 20 and other pipes 5 when choosing among overlapping elements.
        ''' </summary>
        Public Overrides ReadOnly Property SelectionPriority As Integer
            Get
                Return If(IsRiser, 20, 5)
            End Get
        End Property

        ''' <summary>
        ''' Always returns two entries, either of which may be Nothing when that end is not a
        ''' fitting.
        ''' </summary>
        Public Function GetFittings() As IEnumerable(Of PipeFitting)
            Return New List(Of PipeFitting) From {FromFitting, ToFitting}
        End Function

        Public Shared Function GetMoveChanges(fromPoint As Architectural.Elements.aPoint, toPoint As Architectural.Elements.aPoint, pipe As ConnectionPipe) As IEnumerable(Of Undo.UndoableChange)
            Dim lChanges As New List(Of Undo.UndoableChange)

            Return lChanges
        End Function

        ''' <summary>
        ''' Sets the box directly, without rebuilding the tag polyline or checking for a route.
        ''' </summary>
        Public Sub SetTagBoundingBox(box As Geometry.Box)
            _TagBoundingBox = box
        End Sub

        Public ReadOnly Property TagPolyline As Geometry.Polyline
            Get
                Return CType(_TagPolyline, Geometry.Polyline)
            End Get
        End Property

    End Class

#End Region

#Region "Structures"
#End Region

#Region "Enumerations"
#End Region


End Namespace
