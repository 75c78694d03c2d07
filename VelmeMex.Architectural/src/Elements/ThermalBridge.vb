' Models a linear thermal bridge as a strip between two 3D lines, FromLine and ToLine, whose
' closed quadrilateral drives the bounding box, picking, grips and the 2D and 3D sketches. Whether
' FromLine is vertical decides how it is drawn, picked and boxed, and what Elevation reports. Its
' Ψ value, its length (a user value if one is set, else measured along FromLine) and Bi multiply
' into LengthTimesPsiTimesBi. Shared factories build bridges for wall openings and skylights from
' the opening type's bridge definitions, each attached to its source element. The constructor and
' Initialize rebuild the bounding box, but Displace, AddZ, SetFloor and the height setters move
' the lines without calling UpdateGeometry.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.CollectionExtensions
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.TSystem.DoubleExtensions
Imports VelmeMex.Undo
Imports VelmeMex.vdUtil
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Elements
''' <summary>
''' Each stored value sits in a T-wrapper field or an ObjectReference, and the public properties
''' only read and write through those wrappers.
''' </summary>
<DebuggerDisplay("{Name}")>
Public Class ThermalBridge
    Inherits Element
    Implements INeedsInitialization, IHasResources

    '------------------------------------------------------------------------------------------------------------------------
    'CONSTRUCTORS
    '------------------------------------------------------------------------------------------------------------------------
    Public Sub New()
    End Sub

    Public Sub New(ByVal addedBy As AddedBy)
        ' AddedBy is kept as an integer, and the AddedBy property casts it back to the enum.
        Me._AddedBy.Value = addedBy
    End Sub

    ''' <summary>
    ''' Builds a bridge by copying both lines, so later edits to the caller's lines never move it.
    ''' Floor comes from the attached element, or is Nothing when no element is given. The bounding
    ''' box is built last, once both lines are in place.
    ''' </summary>
    Public Sub New(ByVal code As String, ByVal libName As String, ByVal psi As Decimal, ByVal name As String,
                   ByVal fromLine As Line, ByVal toLine As Line, ByVal attachedToElement As Element)

        Me.Code = code
        Me.Name = name
        Me.Psi = psi
        Me.LibName = libName
        Me.FromLine = fromLine.Copy
        Me.ToLine = toLine.Copy
        ' With no attached element Floor stays Nothing, and Elevation and SetFloor read
        ' Floor.Elevation.
        Me.Floor = attachedToElement?.Floor

        Me._AttachedToElement.Obj = attachedToElement
        Me.UpdateGeometry()
    End Sub

    ''' <summary>
    ''' Rebuilds the bounding box from the current lines, the same way the constructor does.
    ''' </summary>
    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub


    '------------------------------------------------------------------------------------------------------------------------
    'VARIABLES AND PROPERTIES
    '------------------------------------------------------------------------------------------------------------------------
    Private _Code As New TString("", True), _LibName As New TString("", True)
    ''' <summary>
    ''' Holds Ψ with its W/m·K unit and N3 display format; CodePsi reuses both the format and the
    ''' unit text.
    ''' </summary>
    Private _psi As New TDoubleU(0.01, Global.VelmeMex.Units.LinearThermalTransmittance.watt_per_m_k, , "N3", -100, 100, 0.01, IsLibraryFieldLater:=True)
    ''' <summary>
    ''' These are the two long edges of the strip. Polyline joins them, horizontal sketches draw
    ''' ToLine, and vertical sketches mark ToLine.FromPoint.
    ''' </summary>
    Private _FromLine As New Line, _ToLine As New Line
    Private _AttachedToElement As New ObjectReference

    ''' <summary>
    ''' Set by CopyWith(newFromLine, newToLine, surface) from the surface's room.
    ''' </summary>
    Private _Room As New ObjectReference 'Only for surface
    Private _Surface As New ObjectReference 'Only for surface
    Private _AddedBy As New TInteger(0, eAccess:=eAccess.Internal)
    ''' <summary>
    ''' Read back as a SurfaceHeatingType; GetContactTypeColor only tests it against ToExterior.
    ''' </summary>
    Private _ContactType As New TInteger(10, eAccess:=eAccess.Internal)
    ''' <summary>
    ''' Any value above zero overrides the measured length in Length; zero or a negative value falls
    ''' back to LengthFromPoints.
    ''' </summary>
    Private _UserSpecifiedLength As New TDouble(IsLibraryFieldLater:=True)
    Private _TopBeforeRoof As New TDouble(IsLibraryFieldLater:=True)


    ''' <summary>
    ''' Third factor of LengthTimesPsiTimesBi; SetPropertiesFrom can carry it over from another
    ''' bridge.
    ''' </summary>
    Private _Bi As New TDouble(IsLibraryFieldLater:=True)


    <LocalizedNamesAttribute("Description", "Περιγραφή"), PropertyCategoryAttribute(PropertyCategory.General)>
    Public Property LibName As String
        Get
            Return _LibName.Value
        End Get
        Set(value As String)
            _LibName.Value = value
        End Set
    End Property

    <LocalizedNamesAttribute("Elevation [m]", "Υψόμετρο [m]"), PropertyCategoryAttribute(PropertyCategory.General)>
    Public Property Elevation As Double
        Get
            ' A vertical bridge reports -1. Otherwise the start Z of FromLine is taken relative to
            ' the floor: a floor at 3.00 and a Z of 3.90 give 0.90. The setter moves both lines to
            ' the floor's elevation plus the value.
            If Me.IsVertical Then Return -1 Else Return Me.FromLine.FromPoint.Z - Me.Floor.Elevation
        End Get
        Set(value As Double)
            Me.FromLine.SetZ(value + Me.Floor.Elevation)
            Me.ToLine.SetZ(value + Me.Floor.Elevation)
        End Set
    End Property

    ''' <summary>
    ''' The absolute height (Z) the bridge runs at, as its lines have it. Setting it moves both
    ''' lines to that height.
    ''' </summary>
    Public Property Invert As Double
        Get
            ' Read from FromLine's start point only.
            Return Me.FromLine.FromPoint.Z
        End Get
        Set(value As Double)
            Me.FromLine.SetZ(value)
            Me.ToLine.SetZ(value)
        End Set
    End Property

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property
    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            ' Taken from FromLine alone, which Encapsulates uses to compare vertical bridges.
            Return FromLine.HeightSpan
        End Get
    End Property

    Public Property Code As String
        Get
            Return Me._Code.Value
        End Get
        Set(value As String)
            Me._Code.Value = value
        End Set
    End Property
    Public ReadOnly Property CodeAndLibName As String
        Get
            ' Code "A1" with LibName "A1" or a blank LibName gives "A1"; LibName "Corner" gives
            ' "A1 (Corner)".
            If Me.LibName = Me.Code OrElse String.IsNullOrWhiteSpace(Me.LibName) Then Return Me.Code
            Return $"{Me.Code} ({Me.LibName})"
        End Get
    End Property
    Public ReadOnly Property CodePsi As String
        Get
            Return $"{Me.Code} Ψ={Me.Psi.ToString(_psi.SchemaInfo.Format)} {_psi.UnitText(False, True)}"
        End Get
    End Property

    <LocalizedNamesAttribute("Ψ [W/m·K]", "Ψ [W/m·K]"), PropertyCategoryAttribute(PropertyCategory.General)> Public Property Psi As Decimal
        Get
            ' Rounded to three decimals to match the N3 format, so 0.12345 reads back as 0.123.
            Return TSystem.Decimal.Round(_psi.Value, 3)
        End Get
        Set(value As Decimal)
            Me._psi.Value = value
        End Set
    End Property

    <LocalizedNamesAttribute("Length [m]", "Μήκος [m]"), PropertyCategoryAttribute(PropertyCategory.General)>
    Public Property Length As Decimal
        Get
            ' A user length of 2.3456 reads as 2.35. Setting Length to 0 clears the override and
            ' restores the measured length.
            If UserSpecifiedLength > 0 Then Return TSystem.Decimal.Round(UserSpecifiedLength, 2) Else Return LengthFromPoints
        End Get
        Set(value As Decimal)
            UserSpecifiedLength = CDbl(value)
        End Set
    End Property
    Public ReadOnly Property LengthFromPoints() As Decimal
        Get
            ' Measures FromLine in 3D, rounded to two decimals. A FromLine from (0,0,0) to (3,4,0)
            ' gives 5.00.
            Return TSystem.Decimal.Round(Me._FromLine.Length3D, 2)
        End Get
    End Property
    Public ReadOnly Property Polyline As Geometry.Polyline
        Get
            ' Closed in the order FromLine start, FromLine end, ToLine end, ToLine start. The quad
            ' only avoids crossing itself when both lines run the same way.
            Return New Geometry.Polyline(True, Me.FromLine.FromPoint, Me.FromLine.ToPoint, Me.ToLine.ToPoint, Me.ToLine.FromPoint)
        End Get
    End Property

    Public Property AttachedToElement As Element
        Get
            Return Me._AttachedToElement.Obj
        End Get
        Set(value As Element)
            Me._AttachedToElement.Obj = value
        End Set
    End Property

    Public Property Bottom As Double
        Get
            ' Bottom means the start point of each line, and Top means the end point. For a
            ' vertical bridge whose lines run upward, these are the lower and upper ends.
            Return Me._FromLine.FromPoint.Z
        End Get
        Set(value As Double)
            ' Only the Z of the start points changes, and the bounding box is not refreshed.
            Me._FromLine.FromPoint.Z = value
            Me._ToLine.FromPoint.Z = value
        End Set
    End Property
    Public ReadOnly Property BottomLine() As Line
        Get
            ' Joins the start points of the two lines.
            Return New Line(Me.FromLine.FromPoint, Me.ToLine.FromPoint)
        End Get
    End Property
    Public Property Top As Double
        Get
            Return Me._FromLine.ToPoint.Z
        End Get
        Set(value As Double)
            ' Only the Z of the end points changes, and the bounding box is not refreshed.
            Me._FromLine.ToPoint.Z = value
            Me._ToLine.ToPoint.Z = value
        End Set
    End Property

    Public Property TopBeforeRoof As Double
        Get
            Return _TopBeforeRoof.Value
        End Get
        Set(value As Double)
            _TopBeforeRoof.Value = value
        End Set
    End Property

    Public Property FromLine As Line
        Get
            Return Me._FromLine
        End Get
        Set(value As Line)
            ' The setter stores a copy, but the getter hands out the live field, so changes made
            ' through the getter do move the bridge.
            Me._FromLine = New Line(value)
        End Set
    End Property
    Public Property ToLine As Line
        Get
            Return Me._ToLine
        End Get
        Set(value As Line)
            Me._ToLine = New Line(value)
        End Set
    End Property
    Public ReadOnly Property IsVertical As Boolean
        Get
            ' Judged from FromLine alone; ToLine is not checked.
            Return Me.FromLine.IsVertical3D
        End Get
    End Property
    Public ReadOnly Property IsHorizontal As Boolean
        Get
            Return Not Me.IsVertical
        End Get
    End Property

    Public Function Copy() As ThermalBridge
        ' Goes through the main constructor, so the lines are copied, the geometry is rebuilt and
        ' Floor is taken from the attached element. Room, Surface, ContactType,
        ' UserSpecifiedLength, Bi, AddedBy and Owner all start at their defaults.
        Return New ThermalBridge(Me.Code, Me.LibName, Me.Psi, Me.Name, Me.FromLine, Me.ToLine, Me.AttachedToElement)
    End Function
    Public Function Copy(newFromLine As Line, newToLine As Line) As ThermalBridge
        Return New ThermalBridge(Me.Code, Me.LibName, Me.Psi, Me.Name, newFromLine, newToLine, Me.AttachedToElement)
    End Function

    Public Function CopyWith(newFromLine As Line, newToLine As Line, surface As Surface) As ThermalBridge
        ' Also takes room, contact type and owner from the surface, which must not be Nothing.
        Dim out = New ThermalBridge(Me.Code, Me.LibName, Me.Psi, Me.Name, newFromLine, newToLine, Me.AttachedToElement)
        out.Surface = surface
        out.Room = surface.Room
        out.ContactType = surface.HeatingType
        out.Owner = surface.Owner
        Return out
    End Function

    Public Function CopyWith(owner As Object) As ThermalBridge
        Dim out = New ThermalBridge(Me.Code, Me.LibName, Me.Psi, Me.Name, Me.FromLine, Me.ToLine, Me.AttachedToElement)
        out.Owner = owner
        Return out
    End Function

    Public Function CopyWith(surface As Surface) As ThermalBridge
        ' Sets only Surface and Owner from the surface; Room and ContactType keep their defaults.
        Dim out = New ThermalBridge(Me.Code, Me.LibName, Me.Psi, Me.Name, Me.FromLine, Me.ToLine, Me.AttachedToElement)
        out.Surface = surface
        out.Owner = surface.Owner
        Return out
    End Function

    Public Overrides Function ToString() As String
        Return Code & " " & Name
    End Function


    Public Overrides Sub Displace(DisplacementVector As Line)
        Me._FromLine.Displace(DisplacementVector)
        Me._ToLine.Displace(DisplacementVector)
    End Sub
    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        ' The bounding box check rejects far points cheaply before any distance is measured.
        If Not Me.BoundingBox.IsPointInside(p) Then Return False

        If Me.IsVertical Then
            ' A vertical bridge is hit when the point lies, in plan, within Threshold (0.05 by
            ' default) of ToLine's start point.
            Return p.Distance2D(Me.ToLine.FromPoint) < Threshold
        Else
            'else horizontal thermal bridge
            Dim q = p.GetProjection(Me.ToLine, True)
            ' When no projection onto ToLine is found, the point counts as outside.
            If q Is Nothing Then Return False

            Dim d = q.Distance2D(p)
            Return d < Threshold
        End If
    End Function
    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        ' Reports no overlap with any element.
        Return Nothing
    End Function

    Public Overrides Sub UpdateGeometry(Optional args As Object = Nothing)
        ' A horizontal bridge gets a box around the whole quad with a 0.1 margin; a vertical one
        ' gets a box around ToLine's end point with a 0.03 margin.
        If Not Me.IsVertical Then Me._BoundingBox = New Box(Me.Polyline).ExpandBy(0.1)
        If Me.IsVertical Then Me._BoundingBox = New Box(Me.ToLine.ToPoint).ExpandBy(0.03)
    End Sub


    Public Overrides Function GetSketch(document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        If Me.IsVertical Then
            Return Me.GetSketch2dVertical(document, selected, sketchType)
        End If

        Return Me.GetSketch2dHorizontal(document, selected, sketchType)
    End Function

    Private Function GetSketch2dVertical(document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
        Dim out = New Sketch(Me)
        ' Pale is applied after the selection colour here, so a pale sketch stays light gray even
        ' when selected.
        out.Figures.AddRange(ThermalBridge.GetVertical2dFigures(document, Me.ToLine.FromPoint, selected))

        If sketchType = Sketcher2D.SketchType.Pale Then out.Figures.ForEach(Sub(f) f.PenColor.SystemColor = Color.LightGray)

        'set draw order
        out.SetDrawOrder(out.Figures, "021")

        Return out
    End Function
    Public Shared Function GetVertical2dFigures(document As vdDocument, point As Point, selected As Boolean) As vdFigure()
        Dim out As New List(Of vdFigure)

        ' The inner circle (radius 0.05) is solid-filled and the outer one (radius 0.07) is an
        ' outline; both are magenta, or light green when selected.
        Dim crs1 = New vdCircle(document, point.TogPoint, 0.05)
        crs1.HatchProperties = New vdHatchProperties()
        crs1.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
        crs1.PenColor.SystemColor = Color.Magenta
        out.Add(crs1)

        Dim crs2 = New vdCircle(document, point.TogPoint, 0.07)
        crs2.PenColor.SystemColor = Color.Magenta
        out.Add(crs2)

        If selected Then
            crs1.PenColor.SystemColor = Color.LightGreen
            crs2.PenColor.SystemColor = Color.LightGreen
        End If

        Return out.ToArray
    End Function
    Private Function GetSketch2dHorizontal(document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch
        Dim out = New Sketch(Me)
        out.Figures.Add(ThermalBridge.GetHorizontal2dFigures(document, Me.ToLine, selected, sketchType))

        'set draw order
        out.SetDrawOrder(out.Figures, "021")

        Return out
    End Function
    Public Shared Function GetHorizontal2dFigures(document As vdDocument, line As Line, selected As Boolean, sketchType As Sketcher2D.SketchType) As vdFigure
        ' Only ToLine is drawn. The selection colour and the LW_120 weight are applied after Pale,
        ' so selection wins here, unlike the vertical sketch.
        Dim out As vdLine = line.ToVdline(document, Color.Magenta)

        If sketchType = Sketcher2D.SketchType.Pale Then out.PenColor.SystemColor = Color.LightGray

        If selected Then
            out.PenColor.SystemColor = Color.LightGreen
            out.LineWeight = VdConstLineWeight.LW_120
        End If

        Return out
    End Function

    Public Overrides Function GetSketch3D(document As vdDocument, selected As Boolean) As Sketch
        Dim out = New Sketch(Me)

        ' Needs Floor and its Building. Both draws a filled face plus a thick outline of the quad,
        ' green when selected. Interior draws FromLine only and Exterior draws ToLine only, and
        ' neither reacts to selection. Any other setting leaves the sketch empty.
        Select Case Me.Floor.Building.ViewSettings.ThermalBridges3dSketchType
            Case ThermalBridges3dSketchType.Both
                Dim figureColor = If(selected, Color.FromArgb(0, 255, 0), Color.Magenta)
                out.Figures.Add(Me.Polyline.To3DFace(document, figureColor))
                out.Figures.Add(Me.Polyline.ToVdPolyline(document, figureColor, VdConstLineWeight.LW_200))
            Case ThermalBridges3dSketchType.Interior
                out.Figures.Add(Me.FromLine.ToVdline(document, Color.Magenta, VdConstLineWeight.LW_200))
            Case ThermalBridges3dSketchType.Exterior
                out.Figures.Add(Me.ToLine.ToVdline(document, Color.Magenta, VdConstLineWeight.LW_200))
        End Select
        Return out
    End Function

    Public ReadOnly Property AttachedToWall As Boolean
        Get
            ' False when no element is attached.
            Return TypeOf Me.AttachedToElement Is Wall
        End Get
    End Property
    Public ReadOnly Property AttachedToOpening As Boolean
        Get
            Return TypeOf Me.AttachedToElement Is Opening
        End Get
    End Property
    Public Overrides Property Visible3D As Boolean
        Get
            Return MyBase.Visible3D
        End Get
        Set(value As Boolean)
            MyBase.Visible3D = value
        End Set
    End Property

    Public Sub AddZ(zValue As Double)
        ' Shifts both lines vertically without rebuilding the bounding box.
        Me._FromLine.AddZ(zValue)
        Me._ToLine.AddZ(zValue)
    End Sub

    Public Property Room As Room
        Get
            Return Me._Room.Obj
        End Get
        Set(value As Room)
            Me._Room.Obj = value
        End Set
    End Property

    Public Property Surface As Surface
        Get
            Return Me._Surface.Obj
        End Get
        Set(value As Surface)
            Me._Surface.Obj = value
        End Set
    End Property

    Public Property ContactType As SurfaceHeatingType
        Get
            Return Me._ContactType.Value
        End Get
        Set(value As SurfaceHeatingType)
            Me._ContactType.Value = value
        End Set
    End Property

    Public Property UserSpecifiedLength As Double
        Get
            Return Me._UserSpecifiedLength.Value
        End Get
        Set(value As Double)
            Me._UserSpecifiedLength.Value = value
        End Set
    End Property

    Public Property Bi As Double
        Get
            Return Me._Bi.Value
        End Get
        Set(value As Double)
            Me._Bi.Value = value
        End Set
    End Property

    Private _AdjacentSpace As New ObjectReference
    Public Property AdjacentSpace As Room
        Get
            Return Me._AdjacentSpace.Obj
        End Get
        Set(value As Room)
            Me._AdjacentSpace.Obj = value
        End Set
    End Property

    Public Tag As String
    ''' <summary>
    ''' Set by the CopyWith overloads from the surface's owner or from the given object.
    ''' </summary>
    Public Owner As Object
    Private _BottomSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.5D, "", "", False, "Cat_General", SchemaInfo.PropType.Internal, False, "")
    Private _TopSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.5D, "", "", False, "Cat_General", SchemaInfo.PropType.Internal, False, "")

    Public Function GetContactTypeColor() As Color
        ' ToExterior gives magenta, and every other contact type gives dark magenta.
        If ContactType = SurfaceHeatingType.ToExterior Then Return Color.Magenta
        Return Color.DarkMagenta
    End Function
    Public Function GetContactTypeDarkColor() As Color
        ' Darkens that same contact-type colour by 80 through vdUtil.Colors.Darken.
        Return vdUtil.Colors.Darken(GetContactTypeColor(), 80)
    End Function

    Public ReadOnly Property AddedBy As AddedBy
        Get
            Return CType(_AddedBy.Value, AddedBy)
        End Get
    End Property
    ''' <summary>
    ''' Marks who placed the bridge; the surface discoverer marks the bridges it places on the rooms' surfaces.
    ''' </summary>
    Friend Sub SetAddedBy(value As AddedBy)
        _AddedBy.Value = value
    End Sub
    Public ReadOnly Property RoomName As String
        Get
            ' Nothing when no room is set.
            Return Me.Room?.Name
        End Get
    End Property
    Public Overloads Shared ReadOnly Property DebugProperties As String()
        Get
            ' Names the properties shown when inspecting bridges during debugging.
            Return New String() {NameOf(Name), NameOf(RoomName), NameOf(ContactType), NameOf(Code), NameOf(Psi), NameOf(Length)}
        End Get
    End Property

    Public ReadOnly Property LinesDebugString As String
        Get
            Return Me.FromLine.DebugStringN3 & Environment.NewLine & Me.ToLine.DebugStringN3
        End Get
    End Property

    Public ReadOnly Property OnABeam As Boolean
        Get
            ' Compares FromLine's start and end Z exactly, with no tolerance.
            Return Me.Top = Me.Bottom
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------------------
    'STATIC FUNCTIONS
    '---------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Function CreateBaseThermalBridge(opening As Opening) As ThermalBridge
        ' The opening's left line is flattened to the sill height: floor, wall and opening
        ' elevations added, so 3.00 + 0 + 0.90 gives Z 3.90.
        Dim fromLine = New Line(opening.LeftLine.FromPoint, opening.LeftLine.ToPoint).WithZ(opening.Floor.Elevation + opening.Wall.Elevation + opening.Elevation)
        ' Projects that line onto the wall's interior line at the same Z; when projection fails
        ' the method returns Nothing, and CreateFor then yields Nothing.
        Dim toLine = fromLine.ProjectOn(opening.Wall.InteriorLine)?.WithZ(fromLine.FromPoint.Z)
        If toLine Is Nothing Then Return Nothing

        Dim name As String = SimpleLocalization.L("Base", "Κάτω")
        ' The interior projection is passed as FromLine and the opening's left line as ToLine.
        ' Code and LibName both come from ThermalBridgeBase.Code, and the name is the opening name
        ' plus "_" and the localized "Base".
        Return New ThermalBridge(opening.OpeningType.ThermalBridgeBase.Code, opening.OpeningType.ThermalBridgeBase.Code, opening.OpeningType.ThermalBridgeBase.Psi, opening.Name & "_" & name, toLine, fromLine, opening)
    End Function

    Public Shared Function CreateTopThermalBridge(opening As Opening) As ThermalBridge
        Dim fromLine = New Line(opening.LeftLine.FromPoint, opening.LeftLine.ToPoint).WithZ(opening.Floor.Elevation + opening.Wall.Elevation + opening.Elevation)

        Dim name As String = SimpleLocalization.L("Top", "Πάνω")
        ' ToLine is the left line raised by the opening height, for example 3.90 + 1.20 = 5.10.
        Dim toLine = New Line(opening.LeftLine.FromPoint, opening.LeftLine.ToPoint).WithZ(opening.Floor.Elevation + opening.Wall.Elevation + opening.Elevation + opening.Height)
        ' The sill-level line is projected onto the interior line and then lifted to the head
        ' height, giving FromLine.
        Dim fromLineProjected = fromLine.ProjectOn(opening.Wall.InteriorLine)?.WithZ(toLine.FromPoint.Z)
        If toLine Is Nothing OrElse fromLineProjected Is Nothing Then Return Nothing

        Return New ThermalBridge(opening.OpeningType.ThermalBridgeTop.Code, opening.OpeningType.ThermalBridgeTop.Code,
                                opening.OpeningType.ThermalBridgeTop.Psi, opening.Name & "_" & name, fromLineProjected, toLine, opening)
    End Function

    Public Shared Function CreateSidesThermalBridge(opening As Opening) As IEnumerable(Of ThermalBridge)
        Dim name As String = SimpleLocalization.L("Left", "Αριστερά")
        ' Each side is a vertical line rising by opening.Height, then lifted by floor, wall and
        ' opening elevations. The left bridge pairs RightLine.ToPoint (FromLine) with
        ' LeftLine.FromPoint (ToLine).
        Dim toLineLeft = New Line(opening.LeftLine.FromPoint, opening.LeftLine.FromPoint.WithExtraZ(opening.Height)).WithExtraZ(opening.Floor.Elevation + opening.Wall.Elevation + opening.Elevation)
        Dim fromLineLeft = New Line(opening.RightLine.ToPoint, opening.RightLine.ToPoint.WithExtraZ(opening.Height)).WithExtraZ(opening.Floor.Elevation + opening.Wall.Elevation + opening.Elevation)
        Dim thermalBridgeLeft As New ThermalBridge(opening.OpeningType.ThermalBridgeSides.Code, opening.OpeningType.ThermalBridgeSides.Code, opening.OpeningType.ThermalBridgeSides.Psi,
                                                   opening.Name & "_" & name, fromLineLeft, toLineLeft, opening)

        name = SimpleLocalization.L("Right", "Δεξιά")
        ' The right bridge pairs RightLine.FromPoint (FromLine) with LeftLine.ToPoint (ToLine).
        Dim toLineRight = New Line(opening.LeftLine.ToPoint, opening.LeftLine.ToPoint.WithExtraZ(opening.Height)).WithExtraZ(opening.Floor.Elevation + opening.Wall.Elevation + opening.Elevation)
        Dim fromLineRight = New Line(opening.RightLine.FromPoint, opening.RightLine.FromPoint.WithExtraZ(opening.Height)).WithExtraZ(opening.Floor.Elevation + opening.Wall.Elevation + opening.Elevation)
        Dim thermalBridgeRight As New ThermalBridge(opening.OpeningType.ThermalBridgeSides.Code, opening.OpeningType.ThermalBridgeSides.Code, opening.OpeningType.ThermalBridgeSides.Psi,
                                                   opening.Name & "_" & name, fromLineRight, toLineRight, opening)


        ' Always returns two bridges; HasSidesThermalBridge is checked only by CreateFor.
        Return {thermalBridgeLeft, thermalBridgeRight}
    End Function

    Private Shared Function CreateBaseFor(skylight As Skylight) As ThermalBridge
        ' The inward vector is as long as the roof thickness, so ToLine is the exterior edge
        ' pushed through the roof. CreateTopFor and CreateSidesFor build their lines the same way.
        Dim normal = skylight.Face.GetInwardsVector(skylight.Roof.Thickness)
        Dim fromLine = skylight.GetBottomExteriorLine()
        Dim toLine = fromLine.GetDisplaced3d(normal)

        Dim name As String = SimpleLocalization.L("Base", "Κάτω")
        Return New ThermalBridge(skylight.OpeningType.ThermalBridgeBase.Code, skylight.OpeningType.ThermalBridgeBase.Code, skylight.OpeningType.ThermalBridgeBase.Psi, skylight.Name & "_" & name, fromLine, toLine, skylight)
    End Function
    Private Shared Function CreateTopFor(skylight As Skylight) As ThermalBridge
        Dim normal = skylight.Face.GetInwardsVector(skylight.Roof.Thickness)

        Dim name As String = SimpleLocalization.L("Top", "Πάνω")
        Dim fromLine = skylight.GetTopExteriorLine
        Dim toLine = fromLine.GetDisplaced3d(normal)
        Return New ThermalBridge(skylight.OpeningType.ThermalBridgeTop.Code, skylight.OpeningType.ThermalBridgeTop.Code,
                                 skylight.OpeningType.ThermalBridgeTop.Psi, skylight.Name & "_" & name, fromLine, toLine, skylight)
    End Function
    Private Shared Function CreateSidesFor(skylight As Skylight) As IEnumerable(Of ThermalBridge)
        Dim normal = skylight.Face.GetInwardsVector(skylight.Roof.Thickness)

        Dim name As String = SimpleLocalization.L("Left", "Αριστερά")
        Dim fromLine = skylight.GetLeftExteriorLine
        Dim toLine = fromLine.GetDisplaced3d(normal)
        Dim left = New ThermalBridge(skylight.OpeningType.ThermalBridgeSides.Code, skylight.OpeningType.ThermalBridgeSides.Code,
                                     skylight.OpeningType.ThermalBridgeSides.Psi, skylight.Name & "_" & name, fromLine, toLine, skylight)

        name = SimpleLocalization.L("Right", "Δεξιά")
        fromLine = skylight.GetRightExteriorLine
        toLine = fromLine.GetDisplaced3d(normal)
        Dim right = New ThermalBridge(skylight.OpeningType.ThermalBridgeSides.Code, skylight.OpeningType.ThermalBridgeSides.Code,
                                      skylight.OpeningType.ThermalBridgeSides.Psi, skylight.Name & "_" & name, fromLine, toLine, skylight)

        Return New ThermalBridge() {left, right}
    End Function
    Public Shared Function ForHorizontalSkylight(skylight As Skylight) As IEnumerable(Of ThermalBridge)
        ' Only the sides definition is consulted. Nothing is produced when that definition is
        ' missing, its Ψ is not above zero, or its code is blank.
        If skylight.OpeningType.ThermalBridgeSides Is Nothing OrElse skylight.OpeningType.ThermalBridgeSides.Psi <= 0 OrElse String.IsNullOrWhiteSpace(skylight.OpeningType.ThermalBridgeSides.Code) Then
            Return Enumerable.Empty(Of ThermalBridge)
        End If

        ' One bridge per exterior segment: ToLine is the segment itself and FromLine is a copy
        ' lowered by the slab thickness. Names use a 1-based index, such as "SK1_1" and "SK1_2".
        ' The Select is lazy, so each enumeration builds new bridges.
        Return skylight.ExteriorPolyline.LineSegments.Select(Function(l, index)
                                                                 Dim from = l.Copy.WithExtraZ(-skylight.Slab.Thickness)
                                                                 Dim tb = New ThermalBridge(skylight.OpeningType.ThermalBridgeSides.Code, skylight.OpeningType.ThermalBridgeSides.Code,
                                                                                            skylight.OpeningType.ThermalBridgeSides.Psi, $"{skylight.Name}_{index + 1}", from, l, skylight)
                                                                 Return tb
                                                             End Function)
    End Function

    ''' <summary>
    ''' Yields top, then base, then left and right sides, lazily, each gated by its flag on the
    ''' opening type. Top and base may yield Nothing when projection onto the interior line fails.
    ''' </summary>
    Public Shared Iterator Function CreateFor(opening As Opening) As IEnumerable(Of ThermalBridge)
        If opening.OpeningType.HasTopThermalBridge Then Yield CreateTopThermalBridge(opening)
        If opening.OpeningType.HasBaseThermalBridge Then Yield CreateBaseThermalBridge(opening)
        If opening.OpeningType.HasSidesThermalBridge Then
            For Each tSide In CreateSidesThermalBridge(opening)
                Yield tSide
            Next
        End If
    End Function

    ''' <summary>
    ''' Horizontal skylights take the per-segment path. Sloped ones are handled only when
    ''' rectangular; any other skylight yields nothing.
    ''' </summary>
    Public Shared Iterator Function CreateFor(skylight As Skylight) As IEnumerable(Of ThermalBridge)
        If skylight.IsHorizontal Then
            For Each tHorizontal In ThermalBridge.ForHorizontalSkylight(skylight)
                Yield tHorizontal
            Next

        ElseIf skylight.IsRectangle Then
            If skylight.OpeningType.HasTopThermalBridge Then Yield ThermalBridge.CreateTopFor(skylight)
            If skylight.OpeningType.HasBaseThermalBridge Then Yield ThermalBridge.CreateBaseFor(skylight)
            If skylight.OpeningType.HasSidesThermalBridge Then
                For Each tSide In ThermalBridge.CreateSidesFor(skylight)
                    Yield tSide
                Next
            End If
        End If
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    'GRIPS
    '------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            'currently it is correct only if parallel with a surface
            If Me.IsVertical Then Return New List(Of aPoint)
            ' A horizontal bridge exposes ToLine's two end points as typed grips, while a vertical
            ' one has none.
            Dim out = New List(Of aPoint)
            out.Add(New aPoint(Me.ToLine.FromPoint, Me, aPoint.PointType.ThermalBridgeToLineFromPoint))
            out.Add(New aPoint(Me.ToLine.ToPoint, Me, aPoint.PointType.ThermalBridgeToLineToPoint))
            Return out
        End Get
    End Property

    Public ReadOnly Property LengthTimesPsiTimesBi As Double
        Get
            ' For example, length 2.50 m, Ψ 0.150 and Bi 0.8 give 0.30. Length already includes
            ' any user override.
            Return Length * Psi * Bi
        End Get
    End Property

    Public Overloads Function Validate(ownerName As String) As IEnumerable(Of ValidationResult)
        Dim out = New List(Of ValidationResult)
        ' Fails when Length, which counts the user override, is below 0.001 in absolute value. The
        ' result is labelled with the owner name and the bridge name.
        If Math.Abs(Length) < 0.001 Then out.Add(New ValidationResult(ownerName & ", " & Name, ValidationResultStatus.Fail, "Η θερμογέφυρα έχει μηδενικό μήκος"))

        Return out
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    'DEBUG DRAW
    '------------------------------------------------------------------------------------------------------------------------
    Public Overloads Sub DebugDraw(Optional color As Color = Nothing)
        ' Draws the quad outline and a marker at its centre, labelled with Name.
        Me.Polyline.DebugDraw(color)
        Me.Polyline.Center.DebugDraw(color, Point.MarkTypes.SubtractionSign, 0.1, Me.Name)
    End Sub

    Public Function Encapsulates(other As ThermalBridge) As Boolean
        ' A bridge never encapsulates itself, and a vertical and a horizontal bridge never
        ' encapsulate each other.
        If other Is Me Then Return False
        If Me.IsVertical <> other.IsVertical Then Return False

        If Me.IsVertical Then
            ' Vertical bridges must share ToLine's start point in plan within 0.001, and this
            ' bridge's height span must contain the other's.
            If Not Me.ToLine.FromPoint.Equals2d(other.ToLine.FromPoint, 0.001) Then Return False
            Return Me.HeightSpan.Contains(other.HeightSpan)
        Else
            Dim intersection = Me.ToLine.LineIntersection(other.ToLine, 0.0001)
            If intersection Is Nothing Then Return False
            ' The other ToLine must lie wholly along this one. With this ToLine from 0 to 4,
            ' another from 1 to 3 overlaps for length 2, equal to its own, so the result is true.
            ' One from 3 to 5 overlaps for only 1 of its 2, so the result is false.
            Return intersection.Length2d.EqualTo(other.ToLine.Length2d, 0.00001)
        End If
    End Function

    Public Overloads Sub SetPropertiesFrom(other As ThermalBridge, settings As SurfaceSettingsToKeep)
        ' Copies only the fields the settings flag; the geometry and Ψ are left untouched.
        If settings.ThermalBridgeLength Then UserSpecifiedLength = other.UserSpecifiedLength
        If settings.Bi Then Bi = other.Bi
    End Sub

    Public Overrides Sub SetFloor(newFloor As Floor)
        If Me.Floor Is newFloor Then Exit Sub
        ' Both lines shift by the difference in floor elevation, keeping height relative to the
        ' floor: moving from 0.00 to 3.20 takes Z 0.90 to 4.10. This needs the current Floor to be
        ' set.
        Dim extraZ = newFloor.Elevation - Me.Floor.Elevation
        Me._FromLine.AddZ(extraZ)
        Me._ToLine.AddZ(extraZ)

        Me.Floor = newFloor
    End Sub

    Public Function GetElevationChanges(extraZ As Double) As IEnumerable(Of UndoableChange)
        ' Builds one undoable Z change per point of both lines without applying any. Each target
        ' is the point's current Z plus extraZ, read when the lazy sequence is enumerated.
        Return Me.FromLine.Points.Select(Function(v) New UndoableChange(v, "Z", v.Z + extraZ)).Concat(
               Me.ToLine.Points.Select(Function(v) New UndoableChange(v, "Z", v.Z + extraZ)))
    End Function


    '------------------------------------------------------------------------------------------------------------------------
    'SERIALIZATION
    '------------------------------------------------------------------------------------------------------------------------
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            ' Key of the resource set this element's localized texts are read from.
            Return "Architectural.Elements.ThermalBridge"
        End Get
    End Property

    Private Shared library As Libraries.ThermalBridges
End Class


End Namespace
