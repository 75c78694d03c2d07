' Represents one photovoltaic module placed in an electrical project, with its size taken from the
' module datasheet and its pose from a bottom-left corner, tilt and rotation. Width and Height
' build a box at the origin, and GetTransformationMatrix moves that box into place. The same
' matrix is used by UpdateGeometry for the perimeter and bounding box, by the 2D and 3D drawing
' functions, and by the snap points, so all of them stay aligned. Property setters only store
' values, so UpdateGeometry must run after any change before the perimeter or hit testing is used.
Option Strict On
Option Explicit On

Imports VelmeMex.Geometry
Imports VelmeMex.Electrical.Products
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports Color = System.Drawing.Color

Namespace Elements

 Public Class PVPanel
  Inherits Architectural.Elements.Element

  ''' <summary>
  ''' Leaves the perimeter and bounding box unset until the properties are assigned and
  ''' UpdateGeometry is called.
  ''' </summary>
  Public Sub New()
  End Sub


  ''' <summary>
  ''' Constructor para paneles fotovoltaicos. La orientación determina la geometría en planta 
  ''' (en horizontal o vertical). en función del modelo, la orientación y las coordenadas de la esquina
  ''' inferior izquierda, define la geometría del panel.
  ''' </summary>
  Public Sub New(ByVal project As ElectricalProject, ByVal model As PVModuleModel, ByVal bottomLeft As Point, ByVal orientation As PVArray_Symbol.PVModulePosition, ByVal tiltAngleDegrees As Double, rotationAngleDegrees As Double)
   Me.Model = model
   Me.BottomLeft = bottomLeft
   Me.Orientation = orientation
   Me.TiltAngleDegrees = tiltAngleDegrees
   Me.RotationAngleDegrees = rotationAngleDegrees
   Me.Project = project
   ' Geometry depends on Model, Orientation and both angles, so it is built only after every
   ' property has been assigned.
   Me.UpdateGeometry()
  End Sub

  Public Function Clone() As PVPanel
   ' Only the corner point is copied; the new panel shares the same Model and Project objects, and
   ' its constructor rebuilds the geometry.
   Return New PVPanel(Me.Project, Me.Model, Me.BottomLeft.Copy, Me.Orientation, Me.TiltAngleDegrees, Me.RotationAngleDegrees)
  End Function

  ''' <summary>
  ''' Modelo del panel FV (datasheet)
  ''' </summary>
  Dim _Model As New ObjectReference
  Public Property Model As PVModuleModel
   Get
    Return CType(_Model.Obj, PVModuleModel)
   End Get
   Set(ByVal value As PVModuleModel)
    _Model.Obj = value
   End Set
  End Property

  ''' <summary>
  ''' Coordenadas de la esquina inferior izquierda.
  ''' </summary>
  Dim _BottomLeft As New Point()
  Public Property BottomLeft As Point
   Get
    Return _BottomLeft
   End Get
   Set(ByVal value As Point)
    _BottomLeft = value
   End Set
  End Property

  ''' <summary>
  ''' Orientación: horizontal (seguidor horizontal o estructura horizontal) o vertical (seguidor
  ''' azimutal, biaxial o estructura vertical). 
  ''' </summary>
  Dim _Orientation As New TInteger(0, "", "N0", 0)
  Public Property Orientation As PVArray_Symbol.PVModulePosition
   Get
    Return CType(_Orientation.Value, PVArray_Symbol.PVModulePosition)
   End Get
   Set(ByVal value As PVArray_Symbol.PVModulePosition)
    ' The enum is stored as its integer value inside a TInteger and cast back on read.
    _Orientation.Value = CInt(value)
   End Set
  End Property


  Dim _TiltAngleDegrees As New TDouble(30, "β°", "N1", 0D, 360D, 1D)
  Public Property TiltAngleDegrees As Double
   Get
    ' Degrees are kept here and converted to radians only when the transformation matrix is built.
    Return _TiltAngleDegrees.Value
   End Get
   Set(ByVal value As Double)
    _TiltAngleDegrees.Value = value
   End Set
  End Property

  Dim _RotationAngleDegrees As New TDouble(0, "°", "N0", -360D, 360D, 1D)
  Public Property RotationAngleDegrees As Double
   Get
    Return _RotationAngleDegrees.Value
   End Get
   Set(ByVal value As Double)
    _RotationAngleDegrees.Value = value
   End Set
  End Property

  Public Overrides ReadOnly Property Domain As Architectural.Elements.Element.Domains
   Get
    Return Architectural.Elements.Element.Domains.Electrical
   End Get
  End Property

  Dim _project As Object
  Public Property Project As ElectricalProject
   Get
    Return CType(_project, ElectricalProject)
   End Get
   Set(ByVal value As ElectricalProject)
    _project = value
   End Set
  End Property

  ''' <summary>
  ''' Actualiza el polígono y la caja de referencia
  ''' </summary>
  Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
   ' The box starts at the origin, so its bottom edge lies on the X axis, and the tilt about X
   ' hinges the panel on that edge.
   Dim pol = New Box(Point.Zero, Me.Width, Me.Height).ToPolyline()
   pol.TransformBy(Me.GetTransformationMatrix())
   Me._perimeterPolyline = pol
   ' The bounding box gives IsPointInside a cheap first rejection test.
   Me._BoundingBox = New Geometry.Box(New Geometry.Polyline() {pol})
  End Sub

  Public Overrides Sub Displace(ByVal DisplacementVector As Line)
  End Sub


  Public Overrides Function Overlaps(ByVal other As Architectural.Elements.Element) As Geometry.Polyline
   Return Nothing
  End Function

  Private Function GetTransformationMatrix() As VectorDraw.Geometry.Matrix
   ' The matrix applies the tilt about X, then the rotation about Z, then the move to BottomLeft,
   ' so the panel turns about its own corner before it is placed.
   Dim tfMatrix = New VectorDraw.Geometry.Matrix()
   tfMatrix.RotateXMatrix(Angle.DToR(Me.TiltAngleDegrees))
   tfMatrix.RotateZMatrix(Angle.DToR(Me.RotationAngleDegrees))
   tfMatrix.TranslateMatrix(Me.BottomLeft.TogPoint)
   Return tfMatrix
  End Function

  Public Overrides Function IsPointInside(p As Geometry.Point, Optional Threshold As Double = 0.05) As Boolean
   ' The threshold widens only the bounding-box stage; the polyline test that follows is exact.
   If Not Me._BoundingBox.IsPointInside(p, Threshold) Then Return False
   If Not Me.PerimeterPolyline.Includes(p) Then Return False
   Return True
  End Function

  Dim _perimeterPolyline As Object
  Public ReadOnly Property PerimeterPolyline As Geometry.Polyline
   Get
    Return CType(_perimeterPolyline, Geometry.Polyline)
   End Get
  End Property

  ''' <summary>
  ''' Anchura
  ''' </summary>
  Public ReadOnly Property Width As Double
   Get
    ' Datasheet sizes are in millimetres and are divided by 1000 to give metres. For example, a
    ' 1000 by 1700 table gives 1.0 by 1.7 in Landscape, and 1.7 by 1.0 otherwise.
    Return If(CType(Me.Orientation, PVArray_Symbol.PVModulePosition) = PVArray_Symbol.PVModulePosition.Landscape,
     CType(Me.Model.Table, Electrical.Products.PVModuleTable).Width / 1000, CType(Me.Model.Table, Electrical.Products.PVModuleTable).Height / 1000)
   End Get
  End Property

  ''' <summary>
  ''' Altura, vertical
  ''' </summary>
  Public ReadOnly Property Height As Double
   Get
    ' This takes the opposite datasheet dimension to Width, so each orientation swaps the two
    ' sides.
    Return If(CType(Me.Orientation, PVArray_Symbol.PVModulePosition) = PVArray_Symbol.PVModulePosition.Landscape,
     CType(Me.Model.Table, Electrical.Products.PVModuleTable).Height / 1000, CType(Me.Model.Table, Electrical.Products.PVModuleTable).Width / 1000)
   End Get
  End Property

  ''' <summary>
  ''' Dibuja el panel
  ''' </summary>
  Public Function Get2dFigures(document As vdDocument, ByVal selected As Boolean) As vdFigure()
   Dim transformMatrix As VectorDraw.Geometry.Matrix
   Dim pol = New Box(Point.Zero, Me.Width, Me.Height).ToPolyline().ToVdPolyline(document, Nothing)
   If selected Then Architectural.Sketches.Sketcher2D.MarkPolylineAsSelected(pol)

   Dim p1 As New Point(0, Me.Height), p2 = New Point(Me.Width, Me.Height)
   ' With a width of 1.0 and a height of 1.7, p3 is at (0.5, 1.36). The V runs from the top
   ' corners down to that point and marks the top edge on the plan.
   Dim p3 = p1.PolarRight(Me.Width / 2).PolarDown(Me.Height / 5)

   Dim polyline2 = New Polyline(New Point() {p1, p3, p2}).ToVdPolyline(document, Nothing)

   Dim coll = {pol, polyline2}.ToList()
   transformMatrix = Me.GetTransformationMatrix()
   ' Both figures use the matrix from UpdateGeometry, so the drawing matches the hit-test
   ' perimeter.
   coll.ForEach(Sub(f) f.Transformby(transformMatrix))
   Return coll.ToArray
  End Function

  Public Function Get3dFigures(document As vdDocument, ByVal selected As Boolean) As vdFigure()
   Dim transformMatrix As VectorDraw.Geometry.Matrix
   Dim colorCase = If(selected, Color.FromArgb(0, 255, 0), Color.LightGray)
   Dim figs As New List(Of vdFigure)
   figs.Add(CommonShapes.GetBox(document, Me.Width, Me.Height, 0.05, colorCase))
   ' The face is inset by 0.06 on each side, so a width of 1.0 gives a 0.88 face. It sits at
   ' 0.051, just above the 0.05 passed for the casing, so it stays visible over the casing top.
   figs.Add(New Box(New Point(0.06, 0.06), Me.Width - 0.12, Me.Height - 0.12).ToPolyline.
    To3DFace(document, If(selected, Color.Green, Color.DarkBlue), 0.051))
   transformMatrix = Me.GetTransformationMatrix()
   figs.ForEach(Sub(f) f.Transformby(transformMatrix))
   Return figs.ToArray
  End Function

  Public Function GetAdjacentSnapPoints() As IEnumerable(Of Point)
   Dim transformMatrix As VectorDraw.Geometry.Matrix
   ' The local offsets are one panel width to the right and left and one height up and down.
   ' Because the origin is the bottom-left corner, a same-size panel placed at any of these points
   ' touches this one edge to edge.
   Dim pts = {New Point(Me.Width, 0), New Point(-Me.Width, 0), New Point(0, Me.Height), New Point(0, -Me.Height)}.ToList()
   transformMatrix = Me.GetTransformationMatrix()
   pts.ForEach(Sub(p) p.TransformBy(transformMatrix))
   Return pts
  End Function

 End Class

End Namespace
