Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements
''' <summary>
''' Base of every element of the building model (walls, slabs, openings, rooms, annotations, and the
''' elements the heating, electrical and piping programs add). An element belongs to one floor, has a
''' name, a bounding box and snap points, and knows how to sketch itself in 2D and 3D. Two elements
''' compare equal when their guids are equal.
''' </summary>
Public MustInherit Class Element
    Implements ISerializable

#Region "Enums"
    ''' <summary>
    ''' The field of study an element belongs to; groupings, transparency and filters use it.
    ''' </summary>
    Public Enum Domains
        Architectural = 0
        Annotation = 1
        Document = 2
        Energy = 3
        Solar = 4
        Heating = 10
        HeatingDomain = 11
        HeatSystem = 12
        HeatingSepticSystem = 13
        HVAC = 14
        Piping = 20
        PipingSystem = 21
        Electrical = 30
        Projects = 40
    End Enum
#End Region

#Region "Fields"
    Protected _guid As Guid = System.Guid.NewGuid
    Protected _Name As New TString("", True, , , "Cat_General")
    Protected _Floor As New ObjectReference
    ''' <summary>
    ''' Derived state: UpdateGeometry of each element rebuilds it; it is not stored.
    ''' </summary>
    Protected _BoundingBox As New Box
    Protected _Selected As Boolean
    ''' <summary>
    ''' Whether the element is drawn in the plan and in 3-D; not stored with the project.
    ''' </summary>
    Protected _Visible2D As New TBoolean(True, False)
    Protected _Visible3D As New TBoolean(True, False)
    Protected _SnapPoints As New List(Of aPoint)
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    <Localization.Attributes.LocalizedNames("Name", "Όνομα")>
    Public Overridable Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    Public Overridable Property Floor As Floor
        Get
            Return CType(_Floor.Obj, Floor)
        End Get
        Set(value As Floor)
            _Floor.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' The building of the element's floor; Nothing while the element has no floor.
    ''' </summary>
    Public ReadOnly Property Building As Building
        Get
            If Floor Is Nothing Then Return Nothing
            Return Floor.Building
        End Get
    End Property

    Protected _Locked As New TBoolean(False, True, "", "", "Cat_General", SchemaInfo.PropType.BooleanCombo, "YesNo", "")

    ''' <summary>
    ''' A locked element is not picked by clicks or selection windows.
    ''' </summary>
    <Localization.Attributes.LocalizedNames("Locked", "Κλειδωμένο")>
    Public Property Locked As Boolean
        Get
            Return _Locked.Value
        End Get
        Set(value As Boolean)
            _Locked.Value = value
        End Set
    End Property

    ''' <summary>
    ''' False for elements that can't be cut, copied and pasted.
    ''' </summary>
    Public Overridable ReadOnly Property Copiable As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True when a change of the element's properties needs a new sketch; modified elements
    ''' that return False keep their figures.
    ''' </summary>
    Public Overridable ReadOnly Property ResketchAfterPropertyChange As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The key by which copied elements are numbered together: elements of one type share it.
    ''' </summary>
    Public Overridable ReadOnly Property TypeDifferentiator As String
        Get
            Return Me.GetType.FullName
        End Get
    End Property

    ''' <summary>
    ''' The name of the element's type, as shown in lists.
    ''' </summary>
    Public Overridable ReadOnly Property TypeName As String
        Get
            Return Me.GetType.Name
        End Get
    End Property

    ''' <summary>
    ''' The floor the element is stored on.
    ''' </summary>
    Public ReadOnly Property OwnerFloor As Floor
        Get
            Return Floor
        End Get
    End Property

    Public Overridable ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

    Public Overridable ReadOnly Property BoundingBox As Box
        Get
            Return _BoundingBox
        End Get
    End Property

    Public Overridable Property Selected As Boolean
        Get
            Return _Selected
        End Get
        Set(value As Boolean)
            _Selected = value
        End Set
    End Property

    Public Overridable Property Visible2D As Boolean
        Get
            Return _Visible2D.Value
        End Get
        Set(value As Boolean)
            _Visible2D.Value = value
        End Set
    End Property

    Public Overridable Property Visible3D As Boolean
        Get
            Return _Visible3D.Value
        End Get
        Set(value As Boolean)
            _Visible3D.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The points other elements snap to: those the element's geometry update sets, the grips
    ''' until it sets any.
    ''' </summary>
    Public Overridable Property SnapPoints As List(Of aPoint)
        Get
            If _SnapPoints IsNot Nothing AndAlso _SnapPoints.Count > 0 Then Return _SnapPoints
            Return Grips
        End Get
        Set(value As List(Of aPoint))
            _SnapPoints = If(value, New List(Of aPoint))
        End Set
    End Property

    ''' <summary>
    ''' The points the user drags to reshape the element; none by default.
    ''' </summary>
    Public Overridable ReadOnly Property Grips As List(Of aPoint)
        Get
            Return New List(Of aPoint)
        End Get
    End Property

    ''' <summary>
    ''' The names of the properties that several selected elements of this type can edit together.
    ''' </summary>
    Public Overridable ReadOnly Property CommonProperties As List(Of String)
        Get
            Return New List(Of String)
        End Get
    End Property

    ''' <summary>
    ''' The names of the properties the user edits on the element: in the simple view the few that
    ''' place it, otherwise all of them. By default the properties it shares with elements of its type.
    ''' </summary>
    Public Overridable ReadOnly Property EditableProperties(Optional ByVal SimpleView As Boolean = True) As String()
        Get
            Return CommonProperties.ToArray()
        End Get
    End Property

    ''' <summary>
    ''' The heights the element covers; by default its bounding box from bottom to top.
    ''' </summary>
    Public Overridable ReadOnly Property HeightSpan As HeightSpan
        Get
            Return New HeightSpan(BoundingBox.Bottom, BoundingBox.Top, True)
        End Get
    End Property

    ''' <summary>
    ''' Among elements under the mouse, the higher priority is picked first; an element that sets
    ''' none has the typical one (Other), above rooms, walls and openings.
    ''' </summary>
    Public Overridable ReadOnly Property SelectionPriority As Integer
        Get
            Return Elements.SelectionPriority.Other
        End Get
    End Property

    ''' <summary>
    ''' Among overlapping elements under the mouse, a higher number is selected first.
    ''' </summary>
    Public Overridable ReadOnly Property OverlappingSelectionOrdering As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overridable ReadOnly Property HasMoveConstraints As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property Curved3D As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property [Function] As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' A line of text shown in lists and tooltips; by default the name.
    ''' </summary>
    Public Overridable ReadOnly Property ShortDescription As String
        Get
            Return Name
        End Get
    End Property

    ''' <summary>
    ''' The description in the given language; by default the name.
    ''' </summary>
    Default Public Overridable ReadOnly Property Description(Language As String) As String
        Get
            Return Name
        End Get
    End Property

    Public Overridable ReadOnly Property ToTreeNode As TreeNode
        Get
            Return New TreeNode(Name)
        End Get
    End Property

    ''' <summary>
    ''' An element assigned to one floor shows on another only where it says so (a roof or a
    ''' column spanning several floors); by default only on its own floor.
    ''' </summary>
    Public Overridable ReadOnly Property IsVisibleInFloor(floor As Floor) As Boolean
        Get
            Return floor Is Me.Floor
        End Get
    End Property

    ''' <summary>
    ''' Problems found in the element, drawn as marks in the plan; none by default.
    ''' </summary>
    Public Overridable ReadOnly Property ElementErrors As IList(Of ElementError)
        Get
            Return Nothing
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' The element's rotation about the vertical axis, in radians: its Angle (in degrees) for
    ''' the elements that have one, 0 for the elements that are never turned.
    ''' </summary>
    Public Overridable Function GetRotationAngleRad() As Double
        Dim angleProperty = Me.GetType().GetProperties().FirstOrDefault(Function(p) p.Name = "Angle" AndAlso p.PropertyType Is GetType(Double) AndAlso p.GetIndexParameters().Length = 0)
        If angleProperty Is Nothing Then Return 0
        Return CDbl(angleProperty.GetValue(Me)) * System.Math.PI / 180
    End Function

    ''' <summary>
    ''' Rebuilds the derived state (bounding box, grips, snap points) from the stored geometry.
    ''' </summary>
    Public Overridable Sub UpdateGeometry(Optional Args As Object = Nothing)
    End Sub

    ''' <summary>
    ''' Moves the element by the vector from the line's start to its end.
    ''' </summary>
    Public Overridable Sub Displace(DisplacementVector As Line)
        _BoundingBox.Displace(DisplacementVector.FromPoint, DisplacementVector.ToPoint)
    End Sub

    Public Overridable Sub SetFloor(newFloor As Floor)
        Floor = newFloor
    End Sub

    ''' <summary>
    ''' True when the point lies within the element; by default within its bounding box grown by the
    ''' threshold.
    ''' </summary>
    Public Overridable Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Dim b = BoundingBox
        Return p.X >= b.Left - Threshold AndAlso p.X <= b.Right + Threshold AndAlso
               p.Y >= b.Bottom - Threshold AndAlso p.Y <= b.Top + Threshold
    End Function

    ''' <summary>
    ''' True when the element lies wholly within the selection window (plan coordinates).
    ''' </summary>
    Public Overridable Function IsInsideSelectionWindow(window As Box) As Boolean
        Dim b = BoundingBox
        Return b.Left >= window.Left AndAlso b.Right <= window.Right AndAlso
               b.Bottom >= window.Bottom AndAlso b.Top <= window.Top
    End Function

    ''' <summary>
    ''' The outline this element shares with another in plan; Nothing when they don't overlap.
    ''' </summary>
    Public Overridable Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    Public Overridable Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Return Nothing
    End Function

    Public Overridable Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Return Nothing
    End Function

    ''' <summary>
    ''' The figures drawn while the element is dragged; none by default.
    ''' </summary>
    Public Overridable Function GetOutline(Document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdFigure)
        Return New List(Of vdFigure)
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

    Public Shared Operator =(a As Element, b As Element) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        Return a._guid = b._guid
    End Operator

    Public Shared Operator <>(a As Element, b As Element) As Boolean
        Return Not a = b
    End Operator
#End Region

End Class
End Namespace
