' Builds the sketch of a floor's underlay plan from a linked or embedded drawing, an image or a
' PDF page, placed by the plan's scale and insertion point and, in 3D, the floor elevation.
' GetSketch stores the plan and the 3D flag in fields that the loaders and layer helpers read,
' then dispatches by file type. GetSketch resets fileLoadedSuccessfully, and the loaders set it
' true on success; only then are figures transformed and, in 2D, turned into snap points. Failures
' yield a red crossed box with a message instead. In 3D a white paper polyline on its own
' per-floor layer is added under the plan.
Imports System.IO
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches

Public Class FloorplanSketcher
  Private document As vdDocument
  Private currentFloorPlan As FloorPlan
  Private fileLoadedSuccessfully As Boolean = False
  Private layer As vdLayer
  Private paperLayer As vdLayer
  Private for3D As Boolean

  Public Sub New(document As vdDocument)
    Me.document = document
  End Sub

  ''' <summary>
  ''' The fields are set before any helper runs because layer names and the image definition name
  ''' depend on for3D and the floor index. On a failed load the error figures keep the coordinates
  ''' taken from LowerLeft/TopRight, and any SnapPoints from an earlier call stay on the plan.
  ''' </summary>
  Public Function GetSketch(floorPlan As FloorPlan, Optional for3D As Boolean = False) As Sketch
    Me.currentFloorPlan = floorPlan
    Me.for3D = for3D
    ' Reset first: several failure paths return error figures without touching the flag, so a
    ' value left from an earlier call would get them transformed.
    fileLoadedSuccessfully = False
    AddFloorPlanLayers()
    Dim figures = GetFloorPlanFigures()
    If fileLoadedSuccessfully Then
      Transform(figures, for3D)
      SetColor(figures)
      If Not for3D Then floorPlan.SnapPoints = GetSnapPoints(figures)
    End If

    ' Runs after loading, so it also overrides the layer that GetFiguresFromImage assigned; in 3D
    ' this moves the image to the per-floor layer.
    figures.ForEach(Sub(f) f.Layer = layer)
    ' The paper polyline is added after the layer loop so it keeps paperLayer.
    If for3D Then figures.Add(GetPaperFigure(figures, paperLayer))
    Return New Sketch(floorPlan, figures.ToList(), False, "001")
  End Function

  Private Sub AddFloorPlanLayers()
    Dim name = FloorSketch.FloorPlanLayerName
    ' In 3D each floor gets its own layer, e.g. floor index 2 gives FloorPlanLayerName & "_2".
    If for3D Then name &= "_" & currentFloorPlan.Floor.Building.Floors.IndexOf(currentFloorPlan.Floor)
    layer = document.Layers.FindName(name)
    ' An existing layer is reused, so repeated sketches of the same floor share one layer.
    If layer Is Nothing Then layer = document.Layers.Add(name)
    If for3D Then AddFloorPlanPaperLayer()
  End Sub

  Private Sub AddFloorPlanPaperLayer()
    ' E.g. floor index 2 gives FloorPlanLayerName & "PAPER_2".
    Dim name = FloorSketch.FloorPlanLayerName & "PAPER_" & currentFloorPlan.Floor.Building.Floors.IndexOf(currentFloorPlan.Floor)
    paperLayer = document.Layers.FindName(name)
    If paperLayer Is Nothing Then paperLayer = document.Layers.Add(name)
  End Sub

  ''' <summary>
  ''' Builds one matrix with the same Scale on all three axes and a move to InsertionPoint; in 3D a
  ''' further move up by the floor Elevation, e.g. Elevation 3 adds 3 to every z.
  ''' </summary>
  Private Sub Transform(figures As List(Of vdFigure), for3D As Boolean)
    Dim t As New Matrix()
    t.ScaleMatrix(currentFloorPlan.Scale, currentFloorPlan.Scale, currentFloorPlan.Scale)
    t.TranslateMatrix(currentFloorPlan.InsertionPoint.TogPoint())
    If for3D Then t.TranslateMatrix(New gPoint(0, 0, currentFloorPlan.Floor.Elevation))
    figures.ToList().ForEach(Sub(f) f.Transformby(t))
  End Sub

  Private Sub SetColor(figures As List(Of vdFigure))
    ' empty on purpose; color gets set to the named color in SetFigureColor during reading, using the floorPlan.KeepOriginalColors flag there 
  End Sub

  Private Function GetFloorPlanFigures() As List(Of vdFigure)
    ' An unrecognized type gives error figures and leaves fileLoadedSuccessfully false.
    If (currentFloorPlan.GetFileType() = FloorPlan.FileType.Drawing) Then Return GetFiguresFromDrawing()
    If (currentFloorPlan.GetFileType() = FloorPlan.FileType.Image) Then Return GetFiguresFromImage()
    If (currentFloorPlan.GetFileType() = FloorPlan.FileType.Pdf) Then Return GetFiguresFromPDF()
    Return GetErrorFigures("Unsupported file type")
  End Function

  Private Function GetFiguresFromDrawing() As List(Of vdFigure)
    If currentFloorPlan.AssociationType = FloorPlan.FloorPlanAssociationType.Linked Then Return GetFiguresFromLinkedDrawing()
    Return GetFiguresFromEmbeddedDrawing()
  End Function

  Private Function GetFiguresFromLinkedDrawing() As List(Of vdFigure)
    ' Returns before any load, so the flag keeps the False set in GetSketch.
    If Not File.Exists(currentFloorPlan.Filename) Then Return GetErrorFigures("File not found: " & currentFloorPlan.Filename)
    Dim dc As New vdDocumentComponent()
    fileLoadedSuccessfully = dc.Document.Open(currentFloorPlan.Filename)
    If Not fileLoadedSuccessfully Then
      dc.Dispose()
      Return GetErrorFigures("Unknown error in " & currentFloorPlan.Filename)
    End If
    Dim figures = GetFigures(dc.Document, currentFloorPlan.LayersFilter.ToList())

    ' we need to clone the figures in order to add them to our document
    figures = figures.Select(Function(f) DirectCast(DirectCast(f, vdPrimary).Clone(document), vdFigure)).ToList()
    ' Disposed only after cloning, because the originals belong to dc.Document.
    dc.Dispose()
    Return figures
  End Function

  ''' <summary>
  ''' The parameter shadows the field: entities are read from the loaded source document, while
  ''' Me.document is the target the clones are created in. Only entities whose layer name is in
  ''' layersFilter are kept, so an empty filter yields no figures; the list goes through
  ''' Blocks.ExplodeFullDepth before cloning.
  ''' </summary>
  Private Function GetFigures(document As vdDocument, layersFilter As List(Of String)) As List(Of vdFigure)
    Dim figures = document.Model.Entities.Cast(Of vdFigure).Where(Function(fig) layersFilter.Contains(fig.Layer.Name)).ToList()
    Blocks.ExplodeFullDepth(figures)

    ' sets the color from the linked floorPlan properties
    Dim result = figures.Select(Function(f) DirectCast(f, vdPrimary).Clone(Me.document)).Cast(Of vdFigure)().ToList()
    result.ForEach(Sub(f) SetFigureColor(f))
    Return result
  End Function

  ''' <summary>
  ''' The plan's Color replaces the pen color unless KeepOriginalColors is set; afterwards a ByLayer
  ''' pen takes its layer's color, or the foreground flag when the layer's pen is foreground.
  ''' </summary>
  Private Sub SetFigureColor(figure As vdFigure)
    If Not currentFloorPlan.KeepOriginalColors Then figure.PenColor.SystemColor = currentFloorPlan.Color
    If figure.PenColor.ByLayer Then
      If figure.Layer.PenColor.IsForGround Then
        figure.PenColor.IsForGround = True
      Else
        figure.PenColor.SystemColor = figure.Layer.PenColor.SystemColor
      End If
    End If
  End Sub

  ''' <summary>
  ''' Draws a red box with an X over the plan's LowerLeft to TopRight area and red text of height
  ''' 0.2, placed by Polar(PI/8, 0.2) from the box's bottom-left corner. It does not change
  ''' fileLoadedSuccessfully.
  ''' </summary>
  Private Function GetErrorFigures(errorMessage As String) As List(Of vdFigure)
    Dim errorBox = New VelmeMex.Geometry.Box(currentFloorPlan.LowerLeft, currentFloorPlan.TopRight)
    Dim figures = CommonSketches.GetBoxWithX(document, errorBox, Color.Red)
    Dim text = New vdText(document, errorMessage, errorBox.BottomLeft.Polar(System.Math.PI / 8, 0.2).TogPoint(), 0.2)
    text.PenColor.SystemColor = Color.Red
    figures.Add(text)
    Return figures
  End Function

  ''' <summary>
  ''' The embedded bytes are read through a memory stream, and the reader is chosen by the file
  ''' name's extension; a null payload or failed load falls through to the error figures.
  ''' </summary>
  Private Function GetFiguresFromEmbeddedDrawing() As List(Of vdFigure)
    Dim bytes = currentFloorPlan.GetEmbededPayload()
    If bytes IsNot Nothing Then
      Using ms = New MemoryStream(bytes)

        Using dc As New vdDocumentComponent()
          ' Text after the last dot, e.g. "site.v2.dwg" gives ".dwg"; a name with no dot becomes
          ' "." plus the whole name.
          Dim extension = "." & currentFloorPlan.Filename.Split("."c).Last()
          fileLoadedSuccessfully = vdxFcnv.ConversionUtilities.LoadFromStream(dc.Document, ms, extension)
          ' The returned figures are clones in the target document, created before dc and the
          ' stream are disposed on return.
          If fileLoadedSuccessfully Then Return GetFigures(dc.Document, currentFloorPlan.LayersFilter.ToList())
        End Using
      End Using
    End If

    Return GetErrorFigures("Error decompressing embedded floorplan content")
  End Function

  ''' <summary>
  ''' Only linked images need the file on disk; embedded ones read the stored payload.
  ''' </summary>
  Private Function GetFiguresFromImage() As List(Of vdFigure)
    If currentFloorPlan.AssociationType = FloorPlan.FloorPlanAssociationType.Linked AndAlso Not File.Exists(currentFloorPlan.Filename) Then
      fileLoadedSuccessfully = False
      Return GetErrorFigures("File not found: " & currentFloorPlan.Filename)
    End If

    ' Set before loading so the image is transformed in GetSketch; the failure branch below sets
    ' it back to false.
    fileLoadedSuccessfully = True

    ' In 2D one image definition named "FloorPlanImageDrawing" is shared, and its file name or bytes
    ' are overwritten on each call. In 3D each floor gets its own, suffixed with its floor index.
    Dim imageDef = AddImageDefinition(document)
    If currentFloorPlan.AssociationType = FloorPlan.FloorPlanAssociationType.Linked Then
      imageDef.FileName = currentFloorPlan.Filename
    Else
      Dim bytes = currentFloorPlan.GetEmbededPayload()
      If bytes Is Nothing Then
        fileLoadedSuccessfully = False
        Return GetErrorFigures("Error decompressing embedded floorplan content")
      End If
      imageDef.InternalSetBytes(New ByteArray(currentFloorPlan.GetEmbededPayload()))
    End If

    ' Inserted at the origin; scale and placement come from Transform in GetSketch.
    Dim floorPlanImage = New vdImage(document, imageDef, VelmeMex.Geometry.Point.Zero().TogPoint(), 1, 0)
    floorPlanImage.ImageDefinition = imageDef
    floorPlanImage.Layer = document.Layers.FindName(FloorSketch.FloorPlanLayerName)
    Return {floorPlanImage}.Cast(Of vdFigure)().ToList()
  End Function

  ''' <summary>
  ''' Searches the model entities for a vdImageDef with the computed name; when none exists, one is
  ''' created and added, so later calls with the same name reuse it.
  ''' </summary>
  Private Function AddImageDefinition(document As vdDocument) As vdImageDef
    Dim imageDefs = document.Model.Entities.Cast(Of vdPrimary).OfType(Of vdImageDef)()
    Dim name = "FloorPlanImageDrawing"
    If for3D Then name &= "_" & currentFloorPlan.Floor.Building.Floors.IndexOf(currentFloorPlan.Floor)
    Dim result = imageDefs.FirstOrDefault(Function(i) i.Name = name)
    If result Is Nothing Then
      result = New vdImageDef(document, name)
      document.Model.Entities.AddItem(result)
    End If

    Return result
  End Function

  Private Function GetFiguresFromPDF() As List(Of vdFigure)
    ' Filename holds the path and a 1-based page separated by "|", e.g. "plan.pdf|3" gives path
    ' "plan.pdf" and page index 2.
    Dim name = currentFloorPlan.Filename.Split("|"c)(0)
    Dim pageNumber = CInt(currentFloorPlan.Filename.Split("|"c)(1).ToString()) - 1
    If Not File.Exists(name) Then Return GetErrorFigures("File not found: " & currentFloorPlan.Filename)
    Using dc As New vdDocumentComponent()
      Dim reply As Integer
      reply = vdxFcnv.ConversionUtilities.openpdf(dc.Document, name, pageNumber)
      ' openpdf reports success as 0; any other reply is treated as failure.
      fileLoadedSuccessfully = (reply = 0)
      If Not fileLoadedSuccessfully Then Return GetErrorFigures("Unknown error in " & name)
      Return GetFigures(dc.Document, currentFloorPlan.LayersFilter.ToList())
    End Using
  End Function

  ''' <summary>
  ''' Called after Transform, so the snap points are in the placed plan's coordinates.
  ''' </summary>
  Private Function GetSnapPoints(figures As List(Of vdFigure)) As List(Of aPoint)
    Return figures.SelectMany(Function(fig) GetSnapPoints(fig)).ToList()
  End Function

  ''' <summary>
  ''' Only vdLine end points and vdPolyline vertexes give points, with z fixed at 0; every other
  ''' figure type, including images and text, contributes none.
  ''' </summary>
  Private Function GetSnapPoints(fig As vdFigure) As List(Of aPoint)
    ' converts the vectordraw figure to a list of aPoints which are used for snapping
    Dim result = New List(Of aPoint)()
    If TypeOf fig Is vdLine Then
      Dim lineFigure = DirectCast(fig, vdLine)
      result.Add(New aPoint(lineFigure.StartPoint.x, lineFigure.StartPoint.y, 0, currentFloorPlan.Floor.Building.LengthUnit, currentFloorPlan, aPoint.PointType.FloorPlan))
      result.Add(New aPoint(lineFigure.EndPoint.x, lineFigure.EndPoint.y, 0, currentFloorPlan.Floor.Building.LengthUnit, currentFloorPlan, aPoint.PointType.FloorPlan))
    ElseIf TypeOf fig Is vdPolyline Then
      Dim pline = DirectCast(fig, vdPolyline)
      For Each v As VectorDraw.Geometry.Vertex In pline.VertexList
        result.Add(New aPoint(v.x, v.y, 0, currentFloorPlan.Floor.Building.LengthUnit, currentFloorPlan, aPoint.PointType.FloorPlan))
      Next
    End If

    Return result
  End Function

  ''' <summary>
  ''' The bounding box of the plan figures, grown by ExpandBy(1), becomes a white-filled polyline
  ''' 0.001 below the floor elevation that Transform adds to loaded figures, so it sits just under
  ''' them.
  ''' </summary>
  Private Overloads Function GetPaperFigure(figures As List(Of vdFigure), paperLayer As vdLayer) As vdPolyline
    Dim extents = vdUtil.Figures.GetBoundingBox(figures)
    Dim pline = extents.ExpandBy(1).ToPolyline().WithZ(currentFloorPlan.Floor.Elevation - 0.001).ToVdPolyline(document, Color.White, , , Color.White)
    pline.Layer = paperLayer
    Return pline
  End Function

End Class

End Namespace
