' Places a block symbol, loaded from a drawing file, on a floor at an insertion point with scale,
' rotation and colour, and turns it into sketch figures for display. GetSketch asks
' GetSymbolFigures for the block, reusing one already in the document or loading it from the
' symbols folder. It then inserts and explodes the block and records the bounding box. If the
' block cannot be obtained, GetFileNotFoundFigures draws a red placeholder instead. Hit testing
' relies on the bounding box left by the most recent sketch.
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Reflection
Imports VelmeMex.Data
Imports VelmeMex.vdUtil.Layers
Imports VelmeMex.vdUtil.Explosions
Imports VelmeMex.vdUtil.Serialization

Namespace Elements

Public Class Symbol
  Inherits Element
  Implements INeedsInitialization
  Implements IHasResources

#Region " Construction / Destruction / Initialization "
  Public Sub New()
    'EXCLUSIVELY for serialization
  End Sub

  Public Sub New(name As String, floor As Floor, pInsertionPoint As Point, blockFileName As String)
    _Name.Value = name
    _Floor.Obj = floor
    _File.Value = blockFileName
    ' Stores a new Point built from the argument, so later changes to the caller's point do not
    ' move the symbol.
    _InsertionPoint = New Point(pInsertionPoint)
  End Sub

  Public Sub Initialize() Implements INeedsInitialization.Initialize
    ' UpdateGeometry is empty for symbols; the bounding box is only computed while GetSketch runs.
    UpdateGeometry()
  End Sub
#End Region

#Region " Properties "
  Protected _InsertionPoint As New Point
  Protected _File As New TString("", True, "", "", "Cat_General")
  Protected _Title As New TString("", True, "", "", "Cat_General")

  Protected _Color As New TColor(Drawing.Color.Black, True, "", "", "Cat_Geometry")
  Protected _Scale As New TDouble(1, "", "N3", Decimal.MinValue, Decimal.MaxValue, 0.1, "", "", True, "Cat_Geometry")
  Protected _Rotation As New TDouble(0, "deg", "N1", Decimal.MinValue, Decimal.MaxValue,
                                 5, "", "", True, "Cat_Geometry")

  Public Property InsertionPointX() As Double
    Get
      Return _InsertionPoint.X
    End Get
    Set(ByVal value As Double)
      _InsertionPoint.X = value
    End Set
  End Property
  Public Property InsertionPointY() As Double
    Get
      Return _InsertionPoint.Y
    End Get
    Set(ByVal value As Double)
      _InsertionPoint.Y = value
    End Set
  End Property
  Public Property Title() As String
    Get
      Return _Title.Value
    End Get
    Set(value As String)
      _Title.Value = value
    End Set
  End Property
  Public Property InsertionPoint As Point
    Set(value As Point)
      ' The setter stores a new Point built from the value, but the getter returns the stored
      ' point itself, which Displace works on.
      _InsertionPoint = New Point(value)
    End Set
    Get
      Return _InsertionPoint
    End Get
  End Property
  Public Property Scale() As Double
    Get
      Return _Scale.Value
    End Get
    Set(value As Double)
      _Scale.Value = value
    End Set
  End Property
  Public Property Rotation() As Double
    Get
      Return _Rotation.Value
    End Get
    Set(value As Double)
      _Rotation.Value = value
    End Set
  End Property
  ''' <summary>
  ''' The same name identifies both the block file on disk and the block inside the document.
  ''' </summary>
  Public ReadOnly Property File As String
    Get
      Return _File.Value
    End Get
  End Property


  Private _InsertionPointXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(InsertionPoint.X, "", "N3", Decimal.MinValue, Decimal.MaxValue,
                                                                            0.01D, "", "", False, "Cat_Geometry", SchemaInfo.PropType.Number)
  Private _InsertionPointYSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(InsertionPoint.Y, "", "N3", Decimal.MinValue, Decimal.MaxValue,
                                                                           0.01D, "", "", False, "Cat_Geometry", SchemaInfo.PropType.Number)


  Public Property Color() As Drawing.Color
    Get
      Return _Color.SystemColor
    End Get
    Set(value As Drawing.Color)
      _Color.SystemColor = value
    End Set
  End Property

  Public Overrides ReadOnly Property Domain() As Domains
    Get
      Return Domains.Architectural
    End Get
  End Property

  Public ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
    Get
      Return "Architectural.Elements.Symbol"
    End Get
  End Property

  Private ReadOnly Property BlockFileFullPath As String
    Get
      ' Resolves File inside the "symbols" folder under the application's startup path.
      Return VelmeMex.Applications.Application.Current.Folders.StartupPath("symbols", File)
    End Get
  End Property

#End Region

#Region " Methods "

  'Implement Abstract Warn Methods
  Public Overrides Function IsPointInside(p As Point, Optional ByVal Threshold As Double = 0.05) As Boolean
    ' Threshold is ignored. The test uses the bounding box from the latest sketch, so before
    ' GetSketch has run it uses whatever the box held already.
    Return BoundingBox.IsPointInside(p)
  End Function

  Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
    ' Symbols never report an overlap with another element.
    Return Nothing
  End Function

  Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)
  End Sub

  Public Overrides Sub Displace(ByVal DisplacementVector As Line)
    ' Only the insertion point changes here; the drawn figures and bounding box follow at the next
    ' GetSketch.
    InsertionPoint.Displace(DisplacementVector)
    UpdateGeometry(Nothing)
  End Sub


  Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean,
                                      sketchType As Sketches.Sketcher2D.SketchType, Optional ByVal forFloor As Floor = Nothing) _
    As Sketches.Sketch
    ' Order matters: the symbol or placeholder figures refresh _BoundingBox first, and the
    ' selection marks below are drawn around that box.
    Dim figures = GetSymbolFigures(Document, sketchType)
    If figures Is Nothing Then figures = GetFileNotFoundFigures(Document)
    If selected Then figures.AddRange(Sketches.Sketcher2D.GetMarkAsSelectedFigures(Document, Me.BoundingBox))
    figures.ForEach(
      Sub(f)
        ' Black or unset pen colours are flagged as foreground so the display can recolour them.
        ' With the default black Color, every non-pale figure is flagged. Light gray pale figures
        ' and other colours keep their own colour.
        If f.PenColor.SystemColor = Nothing Or f.PenColor.SystemColor = Color.Black Or
           f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True
      End Sub) 'To flood to CurrentWallStyle or CurrentMoldingStyle Color or reflect Document.Palette.GetIndexFrom RGB System color
    Return New Sketches.Sketch(Me, figures)
  End Function

  Private Function GetSymbolFigures(Document As VectorDraw.Professional.vdObjects.vdDocument,
                                    sketchType As Sketches.Sketcher2D.SketchType) As List(Of VectorDraw.Professional.
                                                                                             vdPrimaries.vdFigure)
    Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
    'Aqcuire block symbol.
    Dim block As VectorDraw.Professional.vdPrimaries.vdBlock = Document.Blocks.FindName(File)
    If block Is Nothing Then block = vdUtil.Blocks.AddBlockFromFile(Document, BlockFileFullPath)
    ' A missing or unreadable file leaves block as Nothing; GetSketch then falls back to the
    ' placeholder figures.
    If block Is Nothing Then Return Nothing
    ' Naming the block after File lets the next FindName(File) find it without reloading the file.
    block.Name = File

    ' The insert is only a temporary used to measure and explode the block; it is not among the
    ' returned figures.
    Dim vInsert As New VectorDraw.Professional.vdFigures.vdInsert
    vInsert.SetUnRegisterDocument(Document)
    vInsert.setDocumentDefaults()
    vInsert.Block = block
    vInsert.InsertionPoint = InsertionPoint.TogPoint
    ' Rotation is kept in degrees, so 90 becomes π/2 radians here.
    vInsert.Rotation = VelmeMex.Geometry.Angle.DToR(Rotation)
    ' The same factor on both axes keeps the block's proportions; scale 2 doubles both width and
    ' height.
    vInsert.Xscale = Scale
    vInsert.Yscale = Scale
    vInsert.CreateDefaultAttributes()
    vInsert.Invalidate()
    'Define BoundingBox from VdealInsert
    _BoundingBox.Top = vInsert.BoundingBox.Top
    _BoundingBox.Bottom = vInsert.BoundingBox.Bottom
    _BoundingBox.Left = vInsert.BoundingBox.Left
    _BoundingBox.Right = vInsert.BoundingBox.Right
    Dim vEntities As VectorDraw.Professional.vdCollections.vdEntities = vInsert.Explode()
    If vEntities IsNot Nothing Then
      For Each vFig As VectorDraw.Professional.vdPrimaries.vdFigure In vEntities
        ' Pale sketches draw every exploded figure light gray regardless of the symbol's Color;
        ' other sketch types use Color.
        If sketchType = Architectural.Sketches.Sketcher2D.SketchType.Pale Then _
          vFig.PenColor.SystemColor = Color.LightGray Else vFig.PenColor.SystemColor = Me.Color
        figures.Add(vFig)
      Next
    End If
    Return figures
  End Function

  Private Function GetFileNotFoundFigures(Document As VectorDraw.Professional.vdObjects.vdDocument) As List(Of _
                                                                                                             VectorDraw.Professional.vdPrimaries.vdFigure)
    'Oops, didn't find file, just render BoundingBox and show FILE NOT FOUND text
    Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
    ' Replaces the bounding box with a unit box at the insertion point, so hit testing and
    ' selection marks still have an area to use.
    _BoundingBox = New Box(InsertionPoint, 1R)
    Dim box_vdp As VectorDraw.Professional.vdFigures.vdPolyline = _
          _BoundingBox.ToPolyline.ToVdPolyline(Document, Color.Red)
    figures.Add(box_vdp)
    ' Two red diagonals cross the box from corner to corner, marking it as empty.
    Dim vdLine As New VectorDraw.Professional.vdFigures.vdLine(Document, BoundingBox.BottomLeft.TogPoint,
                                                               BoundingBox.TopRight.TogPoint)
    vdLine.PenColor.SystemColor = Color.Red
    figures.Add(vdLine)
    vdLine = New VectorDraw.Professional.vdFigures.vdLine(Document, BoundingBox.TopLeft.TogPoint,
                                                          BoundingBox.BottomRight.TogPoint)
    vdLine.PenColor.SystemColor = Color.Red
    figures.Add(vdLine)
    ' The text is placed 1.5 units from the insertion point at angle π/2, along positive y, with
    ' height 0.2, and names the missing file.
    Dim vText = _
          New VectorDraw.Professional.vdFigures.vdText(Document, "File not found: " & File,
                                                       InsertionPoint.Polar(Math.PI / 2, 1.5#).TogPoint, 0.2#)
    vText.PenColor.SystemColor = Color.Red
    figures.Add(vText)
    Return figures
  End Function


#End Region

End Class


End Namespace
