' Models an electrical cable drawn on a floor as a polyline, with drawing style, an optional text
' tag and links to a Pinakas and a Circuit. The bounding box comes from UpdateGeometry, called by
' Initialize and Displace, and hit testing, the default tag position and grips all read it. Cable
' length is the plan length of the polyline plus a vertical drop to each symbol anchored at either
' end. The total length walks all floors and adds the lines of the same circuit plus the rises
' between floors.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements
Public Class CableLine
    Inherits Element
    Implements INeedsInitialization, IHasResources

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Only sets the floor; the bounding box stays unset until Initialize or UpdateGeometry runs.
    ''' </summary>
    Public Sub New(fFloor As Floor)
        MyBase.New()
        Me.Floor = fFloor
    End Sub

    ''' <summary>
    ''' Height of the cable above its own floor, 2.2 m to start; TotalCableLength adds
    ''' Floor.Elevation to it to get an absolute height.
    ''' </summary>
    Private _Elevation As New TDouble(2.2, "m", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Geometry")
    Private _Polyline As New Geometry.Polyline

    Private _Color As New TColor(Color.Black, True, "", "", "Cat_Appearance")
    Private _PenWidth As New TDouble(0, "", "N3", 0, 5, 0.01, "", "Το πάχος σχεδίασης σε drawing units", True, "Cat_Appearance")
    Private _LineWeight As New TDouble(0.6, "mm", "N2", 0, 2.11, 0.1, "", "Το πάχος σχεδίασης στο χαρτί (για την εκτύπωση), σε mm", True, "Cat_Appearance", SchemaInfo.PropType.LineWeight)
    Private _LineType As New TString("SOLID", True, "", "", "Cat_Appearance", SchemaInfo.PropType.LineType)
    Private _LineTypeScale As New TDouble(1.0, "", "N2", 0, 100, 0.1, "", "", True, "Cat_Appearance")

    Private _TagVisible As New TBoolean(False, True, "", "", "Cat_CableTag")
    Private _Tag As New TString("", True, "", "", "Cat_CableTag")
    Private _TagTextHeight As New TDouble(0.1, "", "N3", 0, 100, 0.01, "", "", True, "Cat_CableTag")

    Protected _TextPoint As New Geometry.Point
    ''' <summary>
    ''' Typed as Object but always read back through TextBBox with DirectCast to Box.
    ''' </summary>
    Protected _TextBBox As Object = New Box

    Private _Pinakas As New ObjectReference
    Private _Circuit As New ObjectReference

    Private _CableLengthSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "m", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Geometry", SchemaInfo.PropType.Double)
    Private _TotalCableLengthSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "m", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Geometry", SchemaInfo.PropType.Double)

    Private _CableFormSchema As SchemaInfo = SchemaInfo.GetSchemaInfo("", "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Electrical", SchemaInfo.PropType.String)

    Public Property Polyline As Geometry.Polyline
        Get
            Return _Polyline
        End Get
        Set(value As Geometry.Polyline)
            ' Replaces the reference without refreshing the bounding box, so callers must call
            ' UpdateGeometry afterwards, as Displace does.
            _Polyline = value
        End Set
    End Property

    Public Property Color As Color
        Get
            Return _Color.SystemColor
        End Get
        Set(value As Color)
            _Color.SystemColor = value
        End Set
    End Property

    Public Property PenWidth As Double
        Get
            Return _PenWidth.value
        End Get
        Set(value As Double)
            _PenWidth.value = value
        End Set
    End Property

    Public Property LineWeight As Double
        Get
            Return _LineWeight.Value
        End Get
        Set(value As Double)
            _LineWeight.Value = value
        End Set
    End Property

    Public Property LineType As String
        Get
            Return _LineType.Value
        End Get
        Set(value As String)
            _LineType.Value = value
        End Set
    End Property

    Public Property LineTypeScale As Double
        Get
            Return _LineTypeScale.Value
        End Get
        Set(value As Double)
            _LineTypeScale.Value = value
        End Set
    End Property

    Public Property Elevation As Double
        Get
            Return _Elevation.Value
        End Get
        Set(value As Double)
            _Elevation.Value = value
        End Set
    End Property

    Public Property Pinakas As Pinakas
        Get
            Return _Pinakas.Obj
        End Get
        Set(value As Pinakas)
            _Pinakas.Obj = value
        End Set
    End Property

    Public Property Circuit As Circuit
        Get
            Return _Circuit.Obj
        End Get
        Set(value As Circuit)
            _Circuit.Obj = value
        End Set
    End Property

    Public Overrides Function IsPointInside(p As Geometry.Point, Optional Threshold As Double = 0.05) As Boolean

        ' The bounding box is the polyline box grown by 0.05, the same as the default Threshold,
        ' so points near the ends pass this quick rejection before the exact segment test.
        If Not Me.BoundingBox.IsPointInside(p) Then Return False

        Dim d As Double
        For Each ln In Me.Polyline.LineSegments
            ' Segments for which the projection gives Nothing are skipped; a hit needs a distance
            ' strictly below Threshold.
            Dim t As Point = p.GetProjection(ln, False)
            If t IsNot Nothing Then
                d = t.Distance2D(p)
                If d < Threshold Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function

    Public ReadOnly Property GetConnectedSymbols As List(Of eSymbol)
        Get

            Dim lst As New List(Of eSymbol)

            ' Needs at least one vertex. With a single vertex p1 equals p2, so one symbol can take
            ' the first end and a second symbol at the same spot the second end.
            Dim p1 As Geometry.Point = Me.Polyline.Points(0)

            Dim p2 As Geometry.Point = Me.Polyline.Points(Me.Polyline.Points.Count - 1)

            Dim c1 As Boolean = False
            Dim c2 As Boolean = False

            Dim sym As eSymbol

            ' Scans the symbols of this floor only, and matches by plan
            ' position alone within 0.001.
            For Each el As Element In Me.Floor.Building.Elements
                sym = TryCast(el, eSymbol)
                If sym Is Nothing OrElse sym.Floor IsNot Me.Floor Then Continue For

                For Each ap As aPoint In sym.AnchorPoints
                    ' The first end is tried first, so a symbol whose anchors touch both ends is
                    ' counted once, for p1. The list therefore holds at most two symbols, and the
                    ' scan stops once both ends are matched.
                    If Not c1 AndAlso ap.Equals2D(p1, 0.001) Then
                        c1 = True
                        lst.Add(sym)
                        Exit For
                    ElseIf Not c2 AndAlso ap.Equals2D(p2, 0.001) Then
                        c2 = True
                        lst.Add(sym)
                        Exit For
                    End If
                Next

                If c1 And c2 Then
                    Exit For
                End If
            Next

            Return lst

        End Get
    End Property

    Public ReadOnly Property CableLength As Double
        Get

            'Οριζόντιο μοίκος polyline (με OCS Coordinates)
            Dim Length As Double = Me.Polyline.Length

            'Κατακόρυφο τμήμα καλωδίου
            'ΠΡΟΣΟΧΗ: Γίνεται σωστή πρόβλεψη μόνο στην περίπτωση που το οριζόντιο τμήμα του καλωδίου ΔΕΝ αντιστοιχεί σε Ανιόντα ή Κατιόντα Καλώδια
            'Τότε χρειάζεται να αναπτυχθεί polyline (με WCS Coordinates - χρειάζεται και hosting drawing, για το OCS->WCS conversion), 
            'όπου να συμμετέχει και το ανιόν ή κατιόν τμήμα.
            For Each sym As eSymbol In Me.GetConnectedSymbols
                ' Adds one vertical run per connected symbol: a 10 m polyline at elevation 2.2
                ' with end symbols at 0.3 and 2.2 gives 10 + 1.9 + 0 = 11.9.
                Length += Math.Abs(Me.Elevation - sym.Elevation)
            Next

            Return Length

        End Get
    End Property

    Public ReadOnly Property TotalCableLength As Double
        Get

            ' hCable records whether a lower floor already held a line of this circuit, and
            ' hElevation holds that line's absolute height.
            Dim length As Double = 0
            Dim hCable As Boolean = False
            Dim hElevation As Double = 0

            For Each flr In Me.Floor.Building.Floors_SortedByElevation
                Dim hCableX As CableLine = Nothing
                For Each elx As CableLine In flr.Building.GetElements(GetType(CableLine), flr)
                    ' Compares by reference, so all cable lines without a circuit are grouped
                    ' together when this one has no circuit either.
                    If elx.Circuit Is Me.Circuit Then
                        length += elx.CableLength
                        ' If several lines of the circuit share a floor, the last one found sets
                        ' the height used for the riser.
                        hCableX = elx
                    End If
                Next

                If hCableX IsNot Nothing AndAlso hCable = True Then
                    ' Adds the rise from the previous floor that held the circuit: a line at 2.2
                    ' on a floor at 0, then one at 2.2 on a floor at 3.0, adds 5.2 − 2.2 = 3.0.
                    ' Floors without the circuit are skipped and leave hElevation unchanged.
                    length += hCableX.Elevation + hCableX.Floor.Elevation - hElevation
                End If

                If hCableX IsNot Nothing Then
                    hCable = True
                    hElevation = hCableX.Elevation + hCableX.Floor.Elevation
                End If

            Next

            Return length

        End Get
    End Property

    Public ReadOnly Property CableForm As String
        Get
            If Me.Circuit IsNot Nothing Then
                ' Reads the form from the circuit's cable; "-" is returned only when no circuit is
                ' linked.
                Return Me.Circuit.Cable.Form
            Else
                Return "-"
            End If
        End Get
    End Property

    Public Property TagVisible As Boolean
        Get
            Return _TagVisible.Value
        End Get
        Set(value As Boolean)
            _TagVisible.Value = value
        End Set
    End Property

    Public Property Tag As String
        Get
            ' An empty stored tag falls back to the cable form only when a circuit exists;
            ' otherwise the empty string is returned.
            If _Tag.Value = "" AndAlso Me.Circuit IsNot Nothing Then
                Return Me.CableForm
            Else
                Return _Tag.Value
            End If
        End Get
        Set(value As String)
            _Tag.Value = value
        End Set
    End Property

    Public Property TagTextHeight As Double
        Get
            Return _TagTextHeight.value
        End Get
        Set(value As Double)
            _TagTextHeight.value = value
        End Set
    End Property

    Public Property TagPoint As Geometry.Point
        Get
            ' The default point means the tag has not been placed yet. The tag is then set to the
            ' middle of the box's right edge, moved 0.05 to the right, and stored, so later
            ' changes to the polyline do not move it again.
            If Me._TextPoint = New Geometry.Point Then
                Dim TextPointGap = 0.05
                Me._TextPoint = Me.BoundingBox.TopRight.Middle(Me.BoundingBox.BottomRight)
                Me._TextPoint.X += TextPointGap
            End If
            Return Me._TextPoint
        End Get
        Set(value As Geometry.Point)
            Me._TextPoint = value
        End Set
    End Property

    Public ReadOnly Property TextBBox As Box
        Get
            Return DirectCast(Me._TextBBox, Geometry.Box)
        End Get
    End Property

    Public Overrides ReadOnly Property Domain As Element.Domains
        Get
            Return Element.Domains.Electrical
        End Get
    End Property

    ''' <summary>
    ''' Cable lines never report an overlap with other elements.
    ''' </summary>
    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        ' Rebuilds the box from the current polyline. Hit testing, the default tag point and the
        ' outline all depend on it being current.
        Me._BoundingBox = New Box({Me.Polyline})
        Me.BoundingBox.Expand(0.05)
    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
        ' Replaces the polyline with a moved copy and then refreshes the box, which the setter
        ' alone would not do.
        Me.Polyline = Me.Polyline.GetDisplaced(DisplacementVector)
        Me.UpdateGeometry()
    End Sub

    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get

            Dim lst As New List(Of aPoint)

            Dim i As Integer = 0
            Dim ap As aPoint
            For Each ls As Geometry.Line In Me.Polyline.LineSegments
                ' Each segment gives its start vertex as a move grip and its midpoint as a resize
                ' grip that carries the segment in ExtraProperties.
                lst.Add(New aPoint(ls.FromPoint, Me, aPoint.PointType.Grip))
                ap = New aPoint(ls.MidPoint, Me, aPoint.PointType.ResizeGrip)
                ap.ExtraProperties = ls
                lst.Add(ap)
                i += 1
            Next

            If Not Me.Polyline.IsClosed Then
                ' i ends at the segment count, so this adds the last vertex of an open polyline:
                ' three vertices give two segments and grips v0, m0, v1, m1, v2.
                lst.Add(New aPoint(Me.Polyline.Vertexes(i), Me, aPoint.PointType.Grip))
            End If

            'CAPTION
            If Me.TagVisible AndAlso Me.Tag.Trim <> "" Then
                lst.Add(New aPoint(Me.TagPoint, Me, aPoint.PointType.Caption))
            End If

            Return lst

        End Get
    End Property

    Public Sub Initialize() Implements INeedsInitialization.Initialize
        ' Builds the bounding box so that hit testing and grips work after loading.
        Me.UpdateGeometry()
    End Sub

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Electrical.Elements.CableLine"
        End Get
    End Property

    ''' <summary>
    ''' Object's Multi-Language Name (Localized Information)
    ''' </summary>
    Public Overrides ReadOnly Property Description(Language As String) As String
        Get

            Dim l As New List(Of String)

            ' With a circuit, the text lists the cable form, the Pinakas short name when one is
            ' set, and "SingleLineNo - Name", one per line.
            If Me.Circuit IsNot Nothing Then
                l.Add(Me.Circuit.Cable.Form)
                If Me.Pinakas IsNot Nothing Then l.Add(Me.Pinakas.ShortName)
                l.Add(Me.Circuit.SingleLineNo & " - " & Me.Circuit.Name)
            Else
                ' Without a circuit, the localized ObjectName is taken from this class's resource
                ' file, with the language key lowercased.
                Dim lf As Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo(Me.ResourceFile, Language.ToLowerInvariant)
                Return lf("ObjectName")
            End If

            Return StringFunctions.Concat(l, vbNewLine)
        End Get
    End Property


    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            ' Names of the properties that are shared when several elements are edited together.
            Return New List(Of String) From {"Color", "LineWeight", "LineType", "LineTypeScale", "Elevation", "Pinakas", "Circuit", "CableForm"}
        End Get
    End Property

    Public Overrides Function GetOutline(Document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdFigure)
        Dim lst As New List(Of vdFigure)
        ' The outline is always drawn with the closed flag, whatever the polyline's own state;
        ' mouseDownPoint is not used.
        lst.Add(Me.Polyline.ToVdPolyline(Document, color, Nothing, Polyline.ClosedFlagArgument.Closed))
        Return lst
    End Function

End Class


End Namespace
