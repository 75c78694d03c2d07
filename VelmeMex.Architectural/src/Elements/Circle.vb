' Models a circular annotation element from a center point and a radius, with outline and hatch
' settings held in typed wrapper fields behind plain properties. UpdateGeometry derives the five
' edit grips and the bounding box from Center and Radius. It runs from the full constructor,
' Initialize and Displace, but not from the Center or Radius setters. IsPointInside depends on
' that box, so it must be current. GetSketch turns the stored appearance into a VectorDraw
' vdCircle for 2D drawing, while GetOutline returns a bare circle in a single caller-given color.
Imports System.ComponentModel
Imports System.Math
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements
Public Class Circle
    Inherits Element
    Implements INeedsInitialization, IHasResources
    ''' <summary>
    ''' Each string matches the name of a public appearance property declared below, so renaming one
    ''' of those properties means updating this list too.
    ''' </summary>
    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            Return New List(Of String) From {
                "LineColor", "LineWidth", "LineType", "LineTypeScale",
                    "HatchPattern", "HatchScale", "HatchBackColor", "HatchFillColor", "Transparency"}
        End Get
    End Property
    ''' <summary>
    ''' Leaves the grip list empty and the bounding box unset; call Initialize before hit testing or
    ''' editing an instance made this way.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Builds a new Point from the given center instead of storing the argument, then runs
    ''' UpdateGeometry so grips and bounding box are ready straight away.
    ''' </summary>
    Public Sub New(Center As Point, Radius As Double, Floor As Floor)
        _Center = New Point(Center)
        _Radius.Value = Radius
        _Floor.Obj = Floor
        UpdateGeometry()
    End Sub
    ''' <summary>
    ''' Rebuilds grips and bounding box from whatever Center and Radius currently hold, for
    ''' instances made without the full constructor or changed through the setters.
    ''' </summary>
    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub
    Public Overrides ReadOnly Property Domain As Element.Domains
        Get
            Return Element.Domains.Annotation
        End Get
    End Property
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.Circle"
        End Get
    End Property
    Private _Center As New Point
    ''' <summary>
    ''' Stores the point as given and does not refresh grips or bounding box; call UpdateGeometry
    ''' after changing it.
    ''' </summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Geometry")> Public Property Center As Point
        Get
            Return _Center
        End Get
        Set(value As Point)
            _Center = value
        End Set
    End Property
    Private _Radius As New TDoubleU(0, 801, "", "N2", 0.005, 999999, 0.1, "", "", True, "Cat_Geometry", SchemaInfo.PropType.Number, False, "")
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Geometry")>
    Public Property Radius As Double
        Get
            Return _Radius.Value
        End Get
        Set(value As Double)
            _Radius.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Computed on each read from Radius and never stored, so it follows Radius changes; for
    ''' example Radius 2 gives about 12.566.
    ''' </summary>
    Public ReadOnly Property Area As Double
        Get
            Return PI * Radius ^ 2
        End Get
    End Property
    ''' <summary>Τύπος γραμμής σχεδίασης περιγράμματος</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _LineType As New TString("SOLID", True, "", "", "Cat_Appearance", SchemaInfo.PropType.LineType, "")
    ''' <summary>Παράγοντας κλίμακας τύπου της με γράμμη</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _LineTypeScale As New TDouble(1, "", "N2", 0, 100, 0.1, "", "", True, "Cat_Appearance", SchemaInfo.PropType.Number, False, "")
    ''' <summary>Το χρώμα σχεδίασης περιγράμματος</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _LineColor As New TColor(Color.Black, True, "", "", "Cat_Appearance", SchemaInfo.PropType.Color, "")
    ''' <summary>Το πάχος σχεδίασης περιγράμματος</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _LineWidth As New TDouble(0, "", "N3", 0, 5, 0.01, "", "Το πάχος σχεδίασης σε drawing units", True, "Cat_Appearance", SchemaInfo.PropType.Number, False, "")
    ''' <summary>Κωδικός συμβόλου εσωτερικής διαγράμμισης στο αρχείο εικόνας</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _HatchPattern As New TString("", True, "", "", "Cat_Appearance", SchemaInfo.PropType.HatchPattern, "")
    ''' <summary>Παράγοντας κλίμακας του συμβόλου εσωτερικής διαγράμμισης</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _HatchScale As New TDoubleU(0.1, -1, "", "N6", 0, Decimal.MaxValue, 1, "", "", True, "Cat_Appearance", SchemaInfo.PropType.Number, False, "")
    ''' <summary>Το χρώμα σχεδίασης του background της εσωτερικής διαγράμμισης</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _HatchBackColor As New TColor(Color.White, True, "", "", "Cat_Appearance", SchemaInfo.PropType.Color, "")
    ''' <summary>Το χρώμα σχεδίασης της εσωτερικής διαγράμμισης</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _HatchFillColor As New TColor(Color.Black, True, "", "", "Cat_Appearance", SchemaInfo.PropType.Color, "")
    ''' <summary>Διαφάνεια της εσωτερικής διαγράμμισης</summary>
    <OptionalDataField(), PropertyInfo(categorytag:="Cat_Appearance")>
    Private _Transparency As New TDouble(0, "", "N0", 0, 100, 10D, "", "", True, "Cat_Appearance", SchemaInfo.PropType.Number, False, "")
    ''' <summary>
    ''' This property and the ones after it pass straight through to the wrapper fields above; the
    ''' color properties go through SystemColor rather than Value.
    ''' </summary>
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
    Public Property LineColor As Color
        Get
            Return _LineColor.SystemColor
        End Get
        Set(value As Color)
            _LineColor.SystemColor = value
        End Set
    End Property
    Public Property LineWidth As Double
        Get
            Return _LineWidth.Value
        End Get
        Set(value As Double)
            _LineWidth.Value = value
        End Set
    End Property
    Public Property HatchPattern As String
        Get
            Return _HatchPattern.Value
        End Get
        Set(value As String)
            _HatchPattern.Value = value
        End Set
    End Property
    Public Property HatchScale As Double
        Get
            Return _HatchScale.Value
        End Get
        Set(value As Double)
            _HatchScale.Value = value
        End Set
    End Property
    Public Property HatchBackColor As Color
        Get
            Return _HatchBackColor.SystemColor
        End Get
        Set(value As Color)
            _HatchBackColor.SystemColor = value
        End Set
    End Property
    Public Property HatchFillColor As Color
        Get
            Return _HatchFillColor.SystemColor
        End Get
        Set(value As Color)
            _HatchFillColor.SystemColor = value
        End Set
    End Property
    Public Property Transparency As Double
        Get
            Return _Transparency.Value
        End Get
        Set(value As Double)
            _Transparency.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Maps Transparency as a percentage onto opacity from 255 down to 0: 0 gives 255, 40 gives 255
    ''' - 102 = 153, 100 gives 0. CByte rounds a fractional result and throws OverflowException if
    ''' Transparency lies outside 0 to 100.
    ''' </summary>
    <Browsable(False)> Public ReadOnly Property AlphaBlending As Byte
        Get
            Return CByte(255 - Transparency * 255 / 100)
        End Get
    End Property
    ''' <summary>Ο δείκτης στην κορυφή της γεωμετρίας που επιλέχθηκε κατά την έναρξη επεξεργασίας σχεδίου</summary>
    Private _ActiveVertex As Integer = -1
    Public Property ActiveVertex As Integer
        Get
            Return _ActiveVertex
        End Get
        Set(value As Integer)
            _ActiveVertex = value
        End Set
    End Property
    ''' <summary>Τα σημεία που μπορεί να ενσκήψει το ποντίκι για να επεξεργαστεί τον κύκλο</summary>
    Private _Grips As New List(Of aPoint)
    ''' <summary>
    ''' Returns the internal list itself, so every UpdateGeometry call refills the same list the
    ''' caller holds.
    ''' </summary>
    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Return _Grips
        End Get
    End Property
    Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_Geometry", SchemaInfo.PropType.Number, False, "")
    Private _AreaUnit As Integer = 2101
    ''' <summary>
    ''' Shifts the center by the vector, then rebuilds geometry so grips and bounding box move with
    ''' it.
    ''' </summary>
    Public Overrides Sub Displace(DisplacementVector As Geometry.Line)
        Center = Center.GetDisplaced(DisplacementVector)
        UpdateGeometry()
    End Sub
    ''' <summary>
    ''' Runs a cheap bounding box test first, then a distance test, so the whole disc counts as
    ''' inside, not just the rim. For a unit circle at the origin with the default Threshold of
    ''' 0.05, the point (1.04, 0) is at distance 1.04 ≤ 1.05 and is inside. The corner-side point
    ''' (0.75, 0.75) is at about 1.0607 and is rejected by the distance test.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Geometry.Point, Optional Threshold As Double = 0.05) As Boolean
        If Not BoundingBox.IsPointInside(p, Threshold) Then Return False
        Return p.Distance2D(Center) <= Radius + Threshold
    End Function
    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function
    ''' <summary>Ανανεώνει τη γεωμετρία του στοιχείου βάση των ιδιοτήτων του. Χρησιμοποιείται κατά την αποθήκευση του στοιχείου και των γεωμετρικών του οντοτήτων για γρήγορο αποτυπωτικό (rendering).</summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        ' Δημιουργία grips
        _Grips.Clear()
        ' Grips are added in a fixed order: index 0 is always the center and indexes 1 to 4 lie on
        ' the rim at angles 0, π/2, π and -π/2. After them the box is set to Center.Y ± Radius and
        ' Center.X ± Radius.
        _Grips.Add(New aPoint(_Center, Me, aPoint.PointType.PolylinePoint))
        _Grips.Add(New aPoint(_Center.Polar(0, Radius), Me, aPoint.PointType.PolylineEdgePoint))
        _Grips.Add(New aPoint(_Center.Polar(PI / 2, Radius), Me, aPoint.PointType.PolylineEdgePoint))
        _Grips.Add(New aPoint(_Center.Polar(PI, Radius), Me, aPoint.PointType.PolylineEdgePoint))
        _Grips.Add(New aPoint(_Center.Polar(-PI / 2, Radius), Me, aPoint.PointType.PolylineEdgePoint))
        ' Δημιουργία rectangle
        _BoundingBox = New Box(Center.Y + Radius, Center.Y - Radius, Center.X - Radius, Center.X + Radius)
    End Sub
    ''' <summary>
    ''' Ignores every stored appearance setting and draws only a plain circle in the given color.
    ''' </summary>
    Public Overrides Function GetOutline(Document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim oCircle As New vdCircle(Document, Center.TogPoint, Radius)
        oCircle.PenColor.SystemColor = color
        res.Add(oCircle)
        Return res
    End Function
    ''' <summary>Δημιουργεί το Sketch που απεικονίζει το στοιχείο στο παρόν επίπεδο με βάση τις ιδιότητές του. Επιστρέφει τις εξής οντότητες που είναι ορατές στο επίπεδο αυτό, γεωμετρικές (σημείο, γραμμή) και κειμενικές.</summary>
    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean,
                                        sketchType As Sketcher2D.SketchType,
                                        Optional forFloor As Floor = Nothing) As Sketch
        ' Builds a single vdCircle, applies pen color, width, line type and optional hatch to it,
        ' and returns it wrapped in a Sketch owned by this element.
        Dim sketch As New Sketch(Me)
        Dim THE_figure As New vdCircle(Document, Center.TogPoint, Radius)
        With THE_figure.PenColor
            ' Pale sketches use light gray whatever LineColor holds; the selected check below runs
            ' afterwards, so selection green wins over both.
            .SystemColor = IIf(sketchType = Sketcher2D.SketchType.Pale, Color.LightGray, LineColor)
        End With
        If selected Then
            THE_figure.PenColor.SystemColor = Color.FromArgb(0, 255, 0)
        End If

        THE_figure.PenWidth = LineWidth
        ' If the document has no line type with this name, the figure keeps whatever line type the
        ' new vdCircle already had; the hatch pattern lookup below likewise adds no hatch when the
        ' name is not found.
        Dim lt As vdLineType = Document.LineTypes.FindName(LineType)
        If lt IsNot Nothing Then THE_figure.LineType = lt
        THE_figure.LineTypeScale = LineTypeScale
        Dim hp As vdHatchPattern = Document.HatchPatterns.FindName(HatchPattern)
        If hp IsNot Nothing Then
            ' At Transparency 100 AlphaBlending would be 0, so the hatch is skipped entirely.
            ' Below that, background and fill colors get the same alpha value.
            If Transparency < 100 Then
                THE_figure.HatchProperties = New vdHatchProperties
                With THE_figure.HatchProperties
                    .HatchPattern = hp
                    .HatchScale = HatchScale
                    .FillBkColor.SystemColor = HatchBackColor
                    .FillBkColor.AlphaBlending = AlphaBlending
                    .FillColor.SystemColor = HatchFillColor
                    .FillColor.AlphaBlending = AlphaBlending
                End With
            End If
        End If
        THE_figure.Label = "019"
        sketch.Figures.Add(THE_figure)
        ' Figures whose pen color is empty, Color.Black or named ff000000 get IsForGround set.
        ' Only a black LineColor in a normal unselected sketch reaches this, since the gray and
        ' green overrides never match.
        sketch.Figures.ForEach(Sub(f)
                                   If f.PenColor.SystemColor = Nothing OrElse f.PenColor.SystemColor = Color.Black OrElse
                                    f.PenColor.SystemColor.Name = "ff000000" Then
                                       f.PenColor.IsForGround = True
                                   End If
                               End Sub)
        Return sketch
    End Function
    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Return Nothing
    End Function
End Class
End Namespace
