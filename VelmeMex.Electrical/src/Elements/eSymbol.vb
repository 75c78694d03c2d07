' An electrical symbol placed in a drawing, tied to a library symbol by GUID and optionally linked
' to a panel (Pinakas), circuit, room and wall. After deserialization, Initialize must run: it
' resolves the stored LibGuid against the shared symbol library, and most read-only properties
' (BlockName, SymbolName, Report201Row, ToolCollection, GroupNeutralShortName) derive from that
' resolved symbol. Geometry comes from outside through SetBlockGeometry, which fills the bounding
' box and anchor points that hit-testing, the default tag position and grips rely on. The display
' text (FinalTag, ToString, Description) combines the tag, library name, power and linked panel
' and circuit.
Imports VelmeMex.Physics
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural
Imports VelmeMex.Electrical.Enumerations
Imports VelmeMex.Architectural.Topology
Imports VelmeMex.Math
Imports VelmeMex.Math.Util
Imports VelmeMex.Libraries
Imports VelmeMex.Electrical.Libraries


Namespace Elements
Public Class eSymbol
    Inherits Architectural.Elements.Element
    Implements Architectural.Elements.IElementInRoom
    Implements INeedsInitialization
    Implements IHasResources


    ''' <summary>
    ''' Position of the block in the drawing; X and Y are also exposed separately for editing
    ''' through InsertionPointX and InsertionPointY.
    ''' </summary>
    Protected _InsertionPoint As Point = New Point
    Protected _InsertionPoint3D As Point = New Point
    ''' <summary>
    ''' Each T-typed field pairs a value with its editor metadata (format, limits, step, category,
    ''' property kind), so the properties below only unwrap and rewrap Value.
    ''' </summary>
    Protected _SeparateRowFlag As TBoolean = New TBoolean(False, True, "", "", "Cat_HandOverReport", SchemaInfo.PropType.YesNo, "YesNo", "")
    ''' <summary>
    ''' Holds the InstalledkWCategory as a plain integer; LoadCategory casts in both directions.
    ''' </summary>
    Protected _LoadCategory As TInteger = New TInteger(InstalledkWCategory.AllYears, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_HandOverReport", SchemaInfo.PropType.Numeric, "")
    Protected _ShowText As TBoolean = New TBoolean(False, True, "", "", "Cat_SymbolTag", SchemaInfo.PropType.YesNo, "YesNo", "")
    Protected _TextHeight As TDouble = New TDouble(0.1, "", "N3", 0.05, 1, 0.01, "", "", True, "Cat_SymbolTag", SchemaInfo.PropType.Numeric, False, "")
    ''' <summary>
    ''' This specific point (zeros with -1, -1) is the "not yet placed" marker that TagPoint tests
    ''' for, so the tag position is computed lazily from the bounding box on first read.
    ''' </summary>
    Protected _TextPoint As Point = New Point(0.0, 0.0, 0.0, -1, -1)
    Protected _Text As TString = New TString("", True, "", "", "Cat_SymbolTag", SchemaInfo.PropType.Text, "")
    Protected _Color As TColor = New TColor(System.Drawing.Color.Black, True, "", "", "Cat_DrawingBlock", SchemaInfo.PropType.Color, "")
    Protected _Scale As TDouble = New TDouble(1.0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.1, "", "", True, "Cat_DrawingBlock", SchemaInfo.PropType.Numeric, False, "")
    Protected _Rotation As TDouble = New TDouble(0.0, "deg", "N1", Decimal.MinValue, Decimal.MaxValue, 5, "", "", True, "Cat_DrawingBlock", SchemaInfo.PropType.Numeric, False, "")
    Protected _Elevation As TDouble = New TDouble(0.0, "m", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Geometry", SchemaInfo.PropType.Numeric, False, "")
    Protected _ConnectionHeight As TDouble = New TDouble(0.0, "m", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Geometry", SchemaInfo.PropType.Numeric, False, "")
    Protected _Power As TDouble = New TDouble(0.0, "W", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Electrical", SchemaInfo.PropType.Numeric, False, "")
    Protected _IP As TDouble = New TDouble(0.0, "IP", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Electrical", SchemaInfo.PropType.Numeric, False, "")
    ''' <summary>
    ''' The ObjectReference fields hold links to other elements; the typed properties below cast Obj
    ''' back with DirectCast, so Obj must be Nothing or of the matching type.
    ''' </summary>
    Protected _Pinakas As New VelmeMex.DataTypes.ObjectReference
    Protected _Wall As New VelmeMex.DataTypes.ObjectReference
    Protected _Room As New VelmeMex.DataTypes.ObjectReference
    Protected _Circuit As New VelmeMex.DataTypes.ObjectReference
    ''' <summary>
    ''' GUID of the library symbol as text; it is the persisted link, and Initialize uses it to
    ''' rebuild _LibSymbol.
    ''' </summary>
    Protected _LibGuid As TString = New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    ''' <summary>
    ''' Declared as Object and exposed as Symbol through LibSymbol.
    ''' </summary>
    Protected _LibSymbol As Object
    Protected _TextBBox As Object = New Box
    ''' <summary>
    ''' Filled only by SetBlockGeometry, which clears the list first, so it always reflects the most
    ''' recently supplied block.
    ''' </summary>
    Public AnchorPoints As List(Of Architectural.Elements.aPoint) = New List(Of Architectural.Elements.aPoint)


#Region " SchemaInfo: "

    ''' <summary>
    ''' Metadata for properties that have no T-typed backing field (computed or library-derived
    ''' values), grouped under the same categories as the stored fields.
    ''' </summary>
    Dim _TagHeightSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.01D, "", "", False, "Cat_SymbolTag", SchemaInfo.PropType.CalculatorSetting, False, "")
    ''' <summary>
    ''' These initializers run when the instance is created, before any constructor body, so they
    ''' read X and Y from the default insertion point.
    ''' </summary>
    Dim _InsertionPointXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(InsertionPoint.X, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.01D, "", "", False, "Cat_DrawingBlock", SchemaInfo.PropType.Numeric, False, "")
    Dim _InsertionPointYSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(InsertionPoint.Y, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.01D, "", "", False, "Cat_DrawingBlock", SchemaInfo.PropType.Numeric, False, "")
    Dim _BlockNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DrawingBlock", SchemaInfo.PropType.Text, False, "")
    Dim _SymbolNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DrawingBlock", SchemaInfo.PropType.Text, False, "")
    Dim _ShowInReport201Schema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HandOverReport", SchemaInfo.PropType.CalculatorSetting, False, "")
    Dim _Report201RowSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HandOverReport", SchemaInfo.PropType.CalculatorSetting, False, "")
    Dim _ElevationConnectionSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Geometry", SchemaInfo.PropType.Numeric, False, "")
    Dim _GroupNeutralShortNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_DrawingBlock", SchemaInfo.PropType.Text, False, "")

#End Region

    Public ReadOnly Property TextBBox As Box
        Get
            Return CType(Me._TextBBox, Box)
        End Get
    End Property

#Region " Constructors: "
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Stores a new Point built from pInsertionPoint rather than the argument object.
    ''' </summary>
    Public Sub New(ByVal pInsertionPoint As Point, ByVal BlockName As String)
        Me._InsertionPoint = New Point(pInsertionPoint)
    End Sub
#End Region

    ''' <summary>
    ''' Links the symbol to its library entry: the GUID comparison ignores case and the first match
    ''' wins. If nothing matches, LibSymbol keeps its previous value, and the library-derived
    ''' properties fall back to their defaults ("", "-", None, "!!!") when it is Nothing.
    ''' </summary>
    Public Sub Initialize() Implements INeedsInitialization.Initialize
        For Each s As Symbol In Symbols.SharedLib.Symbols
            If s.guid.ToString.ToLowerInvariant = Me._LibGuid.Value.ToLowerInvariant Then
                Me.LibSymbol = s
                Exit For
            End If
        Next
        Me.UpdateGeometry()
    End Sub
    Public Property LibGuid As String
        Get
            Return Me._LibGuid.Value
        End Get
        Set(value As String)
            Me._LibGuid.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the symbol also rewrites LibGuid, so the persisted GUID and the resolved object stay
    ''' in step; LibGuid set on its own is only resolved by the next Initialize.
    ''' </summary>
    Public Property LibSymbol As Symbol
        Get
            Return CType(Me._LibSymbol, Symbol)
        End Get
        Set(value As Symbol)
            Me._LibSymbol = value
            Me._LibGuid.Value = value.guid.ToString()
        End Set
    End Property

    ''' <summary>
    ''' A point counts as inside when it falls in either the block's bounding box or the tag's text
    ''' box, so clicking the tag selects the symbol.
    ''' </summary>
    Public Overrides Function IsPointInside(ByVal p As Point, Optional ByVal Threshold As Double = 0.05) As Boolean
        Return BoundingBox.IsPointInside(p, 0.00) OrElse
               TextBBox.IsPointInside(p, 0.00)
    End Function

    Public Overrides Function Overlaps(ByVal other As Architectural.Elements.Element) As Polyline
        Return Nothing
    End Function

    Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)
    End Sub

    ''' <summary>
    ''' Gives the symbol the box and the anchor points of its block as sketched; whoever draws the
    ''' symbol sets them, as UpdateGeometry has no drawing to read the block from.
    ''' </summary>
    Friend Sub SetBlockGeometry(box As Box, anchors As IEnumerable(Of Point))
        Me._BoundingBox = box
        Me.AnchorPoints.Clear()
        For Each p As Point In anchors
            Me.AnchorPoints.Add(New Architectural.Elements.aPoint(p, Me))
        Next
    End Sub


    ''' <summary>
    ''' Builds a fresh list on each read; the only grip is the tag position, offered only when the
    ''' tag is shown and FinalTag is not blank. Reading TagPoint here can fix the default tag
    ''' position.
    ''' </summary>
    Public Overrides ReadOnly Property Grips As List(Of Architectural.Elements.aPoint)
        Get
            Grips = New List(Of Architectural.Elements.aPoint)
            If Me.ShowTag AndAlso Me.FinalTag.Trim <> "" Then
                Grips.Add(New Architectural.Elements.aPoint(Me.TagPoint, Me, Architectural.Elements.aPoint.PointType.aMidPoint, -1, Nothing))
            End If
            Return Grips
        End Get
    End Property
    ''' <summary>
    ''' Moves the insertion point by the vector and then refreshes geometry; the bounding box,
    ''' anchors and a cached TagPoint are not moved here.
    ''' </summary>
    Public Overrides Sub Displace(ByVal DisplacementVector As Line)
        Me.InsertionPoint.Displace(DisplacementVector)
        Me.UpdateGeometry()
    End Sub

    Public Overrides ReadOnly Property Domain As Architectural.Elements.Element.Domains
        Get
            Return Architectural.Elements.Element.Domains.Document
        End Get
    End Property

    Public Property SeparateRowFlag As Boolean
        Get
            Return Me._SeparateRowFlag.Value
        End Get
        Set(ByVal value As Boolean)
            Me._SeparateRowFlag.Value = value
        End Set
    End Property


    Public Property LoadCategory As InstalledkWCategory
        Get
            Return CType(Me._LoadCategory.Value, InstalledkWCategory)
        End Get
        Set(ByVal value As InstalledkWCategory)
            Me._LoadCategory.Value = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' A symbol is special when it is flagged for a separate row and its library symbol has no
    ''' report row, because Report201Row maps a missing symbol or row 0 to "-".
    ''' </summary>
    Public ReadOnly Property IsSpecial As Boolean
        Get
            Return Me.SeparateRowFlag AndAlso Me.Report201Row = "-"
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets a flag which indicates wether this <see cref="Elements.eSymbol">symbol's</see> <see cref="Tag"/> is visible when drawn or not.
    ''' </summary>
    Public Property ShowTag() As Boolean
        Get
            Return Me._ShowText.Value
        End Get
        Set(ByVal value As Boolean)
            Me._ShowText.Value = value
        End Set
    End Property


#Region " Properties for displaying and editing Variables: "
    Public Property TagHeight() As Double
        Get
            Return Me._TextHeight.Value
        End Get
        Set(ByVal value As Double)
            Me._TextHeight.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Until a position is set, the getter computes one: the midpoint of the bounding box's right
    ''' edge. ptData refers to the same Point object as ptBeg, so adding the gap shifts that cached
    ''' point 0.05 to the right. With a box whose right edge is at x = 2 between y = 0 and y = 1,
    ''' the result is (2.05, 0.5). The value is cached, so later box changes do not move it unless
    ''' it is reset to the marker point.
    ''' </summary>
    Public Property TagPoint() As Point
        Get
            If Me._TextPoint = New Point(0.0, 0.0, 0.0, -1, -1) Then
                Dim gap As Double = 0.05
                Dim ptBeg As Point = Me.BoundingBox.TopRight.Middle(Me.BoundingBox.BottomRight)
                Dim ptData As Point = ptBeg : ptData.X += gap : Me._TextPoint = ptBeg
            End If
            Return Me._TextPoint
        End Get
        Set(ByVal value As Point)
            Me._TextPoint = value
        End Set
    End Property
    Public Property Tag() As String
        Get
            Return Me._Text.Value
        End Get
        Set(ByVal value As String)
            Me._Text.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Expands each "@" in Tag to the panel's short name, with the circuit's single-line number
    ''' appended after a comma when it is present. With Tag "@", panel "P1" and circuit 3, the
    ''' result is "P1, 3".
    ''' </summary>
    Public ReadOnly Property FinalTag() As String
        Get
            Dim Pinakas As String = Me.Pinakas?.ShortName
            Dim Circuit As String = (Me.Circuit?.SingleLineNo).ToString
            If Not String.IsNullOrEmpty(Circuit) Then Pinakas += ", " & Circuit
            Return Me.Tag.Replace("@", Pinakas)
        End Get
    End Property
    ''' <summary>
    ''' Writes straight into the X of the stored insertion point object; InsertionPointY does the
    ''' same for Y.
    ''' </summary>
    Public Property InsertionPointX() As Double
        Get
            Return Me.InsertionPoint.X
        End Get
        Set(ByVal value As Double)
            Me.InsertionPoint.X = value
        End Set
    End Property
    Public Property InsertionPointY() As Double
        Get
            Return Me.InsertionPoint.Y
        End Get
        Set(ByVal value As Double)
            Me.InsertionPoint.Y = value
        End Set
    End Property
    Public Property InsertionPoint() As Point
        Get
            Return Me._InsertionPoint
        End Get
        Set(ByVal value As Point)
            Me._InsertionPoint = New Point(value)
        End Set
    End Property
    Public Property Scale() As Double
        Get
            Return Me._Scale.Value
        End Get
        Set(ByVal value As Double)
            Me._Scale.Value = value
        End Set
    End Property
    ''' <summary>
    ''' BlockName and SymbolName are read from the library symbol and give "" until Initialize or
    ''' the LibSymbol setter has linked one.
    ''' </summary>
    Public ReadOnly Property BlockName() As String
        Get
            Return If(Me.LibSymbol IsNot Nothing, Me.LibSymbol.BlockName.ToString, "")
        End Get
    End Property
    Public ReadOnly Property SymbolName() As String
        Get
            Return If(Me.LibSymbol IsNot Nothing, Me.LibSymbol.Name.ToString, "")
        End Get
    End Property
    Public Property Rotation() As Double
        Get
            Return Me._Rotation.Value
        End Get
        Set(ByVal value As Double)
            Me._Rotation.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Converts the stored degrees to radians: 90 becomes 90 / 360 × 2π ≈ 1.5708.
    ''' </summary>
    Public ReadOnly Property RotationRad() As Double
        Get
            Return (Me._Rotation.Value / 360.0) * System.Math.PI * 2
        End Get
    End Property
    Public Property Color() As System.Drawing.Color
        Get
            Return Me._Color.SystemColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me._Color.SystemColor = value
        End Set
    End Property

    Public ReadOnly Property ShowInReport201() As Boolean
        Get
            Return If(Me.LibSymbol IsNot Nothing, Me.LibSymbol.ShowInReport201, False)
        End Get
    End Property

    ''' <summary>
    ''' Row 0 from the library, or no library symbol, is shown as "-"; any other number is shown as
    ''' its digits. IsSpecial depends on this "-".
    ''' </summary>
    Public ReadOnly Property Report201Row() As String
        Get
            Dim i As Integer = If(Me.LibSymbol IsNot Nothing, Me.LibSymbol.Report201Row, 0)
            Return If(i = 0, "-", i.ToString())
        End Get
    End Property

    Public Property Power As Double
        Get
            Return Me._Power.Value
        End Get
        Set(value As Double)
            Me._Power.Value = value
        End Set
    End Property
    Public Property IP As Double
        Get
            Return Me._IP.Value
        End Get
        Set(value As Double)
            Me._IP.Value = value
        End Set
    End Property
    Public Property Circuit As Circuit
        Get
            Return DirectCast(Me._Circuit.Obj, Circuit)
        End Get
        Set(value As Circuit)
            Me._Circuit.Obj = value
        End Set
    End Property
    Public Property Pinakas As Pinakas
        Get
            Return DirectCast(Me._Pinakas.Obj, Pinakas)
        End Get
        Set(value As Pinakas)
            Me._Pinakas.Obj = value
        End Set
    End Property
    Public Property ConnectionHeight As Double
        Get
            Return Me._ConnectionHeight.Value
        End Get
        Set(value As Double)
            Me._ConnectionHeight.Value = value
        End Set
    End Property
    Public Property Elevation As Double
        Get
            Return Me._Elevation.Value
        End Get
        Set(value As Double)
            Me._Elevation.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Height in metres of the connection point above the floor: Elevation 0.3 plus
    ''' ConnectionHeight 0.5 gives 0.8.
    ''' </summary>
    Public ReadOnly Property ElevationConnection As Double
        Get
            Return Me.Elevation + Me.ConnectionHeight
        End Get
    End Property

    Public Property Wall As Architectural.Elements.Wall _
     Implements Architectural.Elements.IElementInRoom.Wall
        Get
            Return DirectCast(Me._Wall.Obj, Architectural.Elements.Wall)
        End Get
        Set(ByVal value As Architectural.Elements.Wall)
            Me._Wall.Obj = value
        End Set
    End Property

    Public Property Room As Architectural.Elements.Room _
        Implements Architectural.Elements.IElementInRoom.Room
        Get
            Return DirectCast(Me._Room.Obj, Architectural.Elements.Room)
        End Get
        Set(ByVal value As Architectural.Elements.Room)
            Me._Room.Obj = value
        End Set
    End Property


    ''' <summary>
    ''' Stores a new Point built from value, as the InsertionPoint setter does.
    ''' </summary>
    Public Property InsertionPoint3D As Point
        Get
            Return Me._InsertionPoint3D
        End Get
        Set(value As Point)
            Me._InsertionPoint3D = New Point(value)
        End Set
    End Property

    ''' <summary>
    ''' Enumerates TechnicalLibrary symbolic Sets.
    ''' </summary>
    Public ReadOnly Property ToolCollection() As SymbolCategory
        Get
            ' Category of the library symbol's group; it is None when there is no library symbol.
            ' Description and CommonProperties branch on whether it is Pinakes.
            Return If(LibSymbol Is Nothing, SymbolCategory.None, LibSymbol.Group.Type)
        End Get
    End Property

    Public ReadOnly Property GroupNeutralShortName As String
        Get
            ' The "!!!" marker stands in for the group short name when no library symbol is
            ' linked.
            Return If(Me.LibSymbol Is Nothing, "!!!", Me.LibSymbol.Group.NeutralShortName)
        End Get
    End Property


    ''' <summary>
    ''' Returns a string representation of this object.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Returns an empty string when no library symbol is linked. Otherwise the parts are joined
        ' by ", " in this order: tag and name, power when above zero, floor, room, wall, panel and
        ' "C" plus circuit number. Tag "L1", name "Lamp", 60 W and circuit 3 give "L1, Lamp, 60 W,
        ' C3".
        Dim _Symbol As String = ""
        If Not Me.LibSymbol Is Nothing Then
            _Symbol = If(Me.Tag <> "", $"{Me.Tag}, {Me.LibSymbol.Name}", $"{Me.LibSymbol.Name}")
            If Me.Power > 0 Then _Symbol += String.Format(", {0:N0} W", Me.Power)
            If Not Me.Floor Is Nothing Then _Symbol += String.Format(", {0}", Me.Floor.Name)
            If Not Me.Room Is Nothing Then _Symbol += String.Format(", {0}", Me.Room.Name)
            If Not Me.Wall Is Nothing Then _Symbol += String.Format(", {0}", Me.Wall.Name)
            If Me.Pinakas IsNot Nothing Then _Symbol += String.Format(", {0}", Me.Pinakas.ShortName)
            If Me.Circuit IsNot Nothing Then _Symbol += String.Format(", C{0}", Me.Circuit.SingleLineNo)
        End If
        Return _Symbol
    End Function

    Public ReadOnly Property ResourceFile() As String _
        Implements IHasResources.ResourceFile
        Get
            Return "Electrical.Elements.eSymbol"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Description(ByVal Language As String) As String
        Get
            ' Panel-type symbols are described by their name alone. Others get extra lines for the
            ' panel, for the circuit as "number - name", and for power when it is above zero.
            Select Case ToolCollection
                Case SymbolCategory.Pinakes
                    Return Me.Name
            End Select
            Dim Result = Me.Name
            If Me.Pinakas IsNot Nothing Then Result += String.Format("{0}{1}", vbNewLine, Me.Pinakas.ShortName)
            If Me.Circuit IsNot Nothing Then Result += String.Format("{0}{1} - {2}", vbNewLine, Me.Circuit.SingleLineNo, Me.Circuit.Name)
            If Me.Power > 0 Then Result += String.Format("{0}{1:N0} W", vbNewLine, Me.Power)
            Return Result
        End Get
    End Property

    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            ' Panel-type symbols leave out the tag settings (ShowTag, Tag, TagHeight) and Circuit
            ' from the properties shared across a multi-selection.
            If Me.ToolCollection <> SymbolCategory.Pinakes Then
                Return New List(Of String) From {
                    "Rotation", "Color", "ShowTag", "Tag", "TagHeight",
                    "Scale", "Elevation",
                    "Power", "IP", "Pinakas", "Circuit", "Room"
                }
            Else
                Return New List(Of String) From {
                    "Rotation", "Color",
                    "Scale", "Elevation",
                    "Power", "IP", "Pinakas", "Room"
                }
            End If
        End Get
    End Property

#End Region

    Public ReadOnly Property IsLowVoltage As Boolean
        Get
            ' Low voltage is decided by the name of the group's type enum value starting with
            ' "Weak"; IsHighVoltage is simply its negation.
            Return Me.LibSymbol.Group.Type.ToString.StartsWith("Weak")
        End Get
    End Property

    Public ReadOnly Property IsHighVoltage As Boolean
        Get
            Return Not Me.IsLowVoltage
        End Get
    End Property
End Class
End Namespace
