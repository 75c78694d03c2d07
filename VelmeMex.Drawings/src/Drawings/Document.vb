Imports System.Drawing
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Drawings
''' <summary>
''' A drawing document as the sketches and charts use it: the vdDocument it draws into, the figure
''' groups placed in it (by the element each group stands for), and helpers that create figures
''' with a pen colour, width, layer and line type in one call.
''' </summary>
''' <remarks>
''' The first argument of every Create function, en, adds the new figure to the document's entities
''' when True. When False the figure only belongs to the document (defaults, layers, line types)
''' and the caller places it, e.g. in a block or a figures group.
''' A pen colour (vdColor) may be a <see cref="Constants.PenColors"/> value (or its Integer), or a
''' System.Drawing.Color. Nothing, and an empty Color, mean ByLayer.
''' </remarks>
Public Class Document

  Friend _vdDoc As vdDocument
  Friend _groups As New Dictionary(Of Object, FiguresGroup)

#Region "Constructors"
  ''' <summary>
  ''' A document on a new, empty vdDocument.
  ''' </summary>
  Public Sub New()
    Me.New(New vdDocument())
  End Sub

  Public Sub New(vdDoc As vdDocument)
    _vdDoc = If(vdDoc, New vdDocument())
  End Sub

  ''' <summary>
  ''' A document on the active document of the drawing control (a new one when it has none).
  ''' </summary>
  Public Sub New(vd As VectorDraw.Professional.Control.VectorDrawBaseControl)
    Me.New(If(vd Is Nothing, Nothing, vd.ActiveDocument))
  End Sub
#End Region

#Region "Properties"
  Public ReadOnly Property vdDoc As vdDocument
    Get
      Return _vdDoc
    End Get
  End Property

  ''' <summary>
  ''' The figures of the active layout, where the Create functions and AddFigure put them.
  ''' </summary>
  Public ReadOnly Property Entities As vdEntities
    Get
      Return _vdDoc.ActiveLayOut.Entities
    End Get
  End Property

  Public ReadOnly Property Model As vdLayout
    Get
      Return _vdDoc.Model
    End Get
  End Property

  Public ReadOnly Property Images As vdImageDefs
    Get
      Return _vdDoc.Images
    End Get
  End Property

#End Region

#Region "Entities"
  ''' <summary>
  ''' Removes every figure of the active layout and forgets the figure groups; with redraw the
  ''' document is redrawn at once.
  ''' </summary>
  Public Sub ClearEntities(Optional redraw As Boolean = True)
    Entities.RemoveAll()
    _groups.Clear()
    If redraw Then Me.Redraw(True)
  End Sub

  ''' <summary>
  ''' Redraws the document's view; with regen its figures are recalculated first.
  ''' </summary>
  Public Sub Redraw(Optional regen As Boolean = True)
    If DisableRedraw Then Return
    _vdDoc.Redraw(regen)
  End Sub

  ''' <summary>
  ''' Adds the figure to the entities, once. A non-empty layer name puts it on that layer, which is
  ''' created when missing.
  ''' </summary>
  Public Function AddFigure(fig As vdFigure, Layer As String) As Boolean
    If fig Is Nothing Then Return False
    If fig.Document Is Nothing Then fig.SetUnRegisterDocument(_vdDoc)
    If Not String.IsNullOrWhiteSpace(Layer) Then fig.Layer = GetLayer(Layer)
    If Entities.FindItem(fig) Then Return False
    Return Entities.AddItem(fig)
  End Function

  ''' <summary>
  ''' While True, Redraw leaves the view as it is (set while a drawing is rebuilt figure by
  ''' figure, and cleared at the end).
  ''' </summary>
  Public Property DisableRedraw As Boolean

  ''' <summary>
  ''' The layout whose figures are shown and edited.
  ''' </summary>
  Public ReadOnly Property ActiveLayout As vdLayout
    Get
      Return _vdDoc.ActiveLayOut
    End Get
  End Property

  ''' <summary>
  ''' Adds the figures to the entities (see AddFigure), each on the layer when one is named.
  ''' </summary>
  Public Sub AddFigures(figs As IEnumerable(Of vdFigure), Layer As String)
    If figs Is Nothing Then Return
    For Each f In figs.ToList()
      AddFigure(f, Layer)
    Next
  End Sub

  ''' <summary>
  ''' Adds the group's figures to the entities as one group of the document (see
  ''' FiguresGroup.AddToDocument).
  ''' </summary>
  Public Sub AddGroup(group As FiguresGroup)
    If group Is Nothing Then Return
    group.AddToDocument(Me)
  End Sub

  ''' <summary>
  ''' The visible figures of the entities within tolerance pixels of the pixel point of the
  ''' active action's render, the last drawn first. None when no action is running.
  ''' </summary>
  Public Function GetEntitiesFromPoint(pixel As System.Drawing.Point, tolerance As Integer) As List(Of vdFigure)
    Dim result As New List(Of vdFigure)
    Dim action = _vdDoc.ActiveLayOut?.ActiveAction
    If action Is Nothing OrElse action.Render Is Nothing Then Return result
    Dim toPixel As Matrix = action.Render.World2Pixelmatrix
    For i = Entities.Count - 1 To 0 Step -1
      Dim f As vdFigure = Entities(i)
      If Not f.Visible OrElse f.Deleted Then Continue For
      Dim b As Box = f.BoundingBox
      If b Is Nothing OrElse b.IsEmpty Then Continue For
      Dim p1 = toPixel.Transform(b.Min), p2 = toPixel.Transform(b.Max)
      If pixel.X >= System.Math.Min(p1.x, p2.x) - tolerance AndAlso pixel.X <= System.Math.Max(p1.x, p2.x) + tolerance AndAlso
         pixel.Y >= System.Math.Min(p1.y, p2.y) - tolerance AndAlso pixel.Y <= System.Math.Max(p1.y, p2.y) + tolerance Then result.Add(f)
    Next
    Return result
  End Function

  ''' <summary>
  ''' The group placed in this document for the element (see FiguresGroup.AddToDocument), or
  ''' Nothing when the element has none.
  ''' </summary>
  Public Function GetGroup(element As Object) As FiguresGroup
    If element Is Nothing Then Return Nothing
    Dim group As FiguresGroup = Nothing
    _groups.TryGetValue(element, group)
    Return group
  End Function

  ''' <summary>
  ''' The layer of that name, added to the document when it has none yet.
  ''' </summary>
  Public Function AddLayer(name As String) As vdLayer
    Return GetLayer(name)
  End Function

  ''' <summary>
  ''' Writes the document to a PDF file at filename; False when it cannot be written.
  ''' </summary>
  Public Function ExportAsPDF(filename As String) As Boolean
    Return _vdDoc.SaveAs(filename)
  End Function

  ''' <summary>
  ''' Saves the document as a drawing file at filename, in the AutoCAD version asked for.
  ''' </summary>
  Public Function SaveAs(filename As String, Optional version As Constants.AutoCADVersions = Constants.AutoCADVersions.DWG2007) As Boolean
    Return Export.SaveAsDWG(_vdDoc, filename)
  End Function

  Public Sub RemoveFigures(figs As IEnumerable(Of vdFigure))
    For Each f In figs.ToList()
      Entities.RemoveItem(f)
    Next
  End Sub

  ''' <summary>
  ''' The box around the visible figures of the entities.
  ''' </summary>
  Public Function GetBoundingBox() As Box
    Return Entities.GetBoundingBox()
  End Function
  ''' <summary>
  ''' The box around the visible figures of a drawing's model entities (empty for none).
  ''' </summary>
  Public Shared Function GetEntitiesBoundingBox(document As vdDocument) As Box
    If document Is Nothing Then Return New Box()
    Return document.Model.Entities.GetBoundingBox()
  End Function

  ''' <summary>
  ''' Moves the group's figures (with its subgroups' when Recursive) to the end of the entities,
  ''' keeping their order, so they are drawn over the figures before them.
  ''' </summary>
  Public Sub BringGroupToFront(group As FiguresGroup, Recursive As Boolean)
    If group Is Nothing Then Return
    For Each f In group.GetFigures(Recursive)
      If Entities.RemoveItem(f) Then Entities.AddItem(f)
    Next
  End Sub
#End Region

#Region "Blocks"
  ''' <summary>
  ''' Reads a drawing file into a block of this document and returns the block. An empty name takes
  ''' the file's name without extension; a block of that name already in the document is returned
  ''' as it is. Nothing when the file is missing or cannot be read.
  ''' </summary>
  Public Function LoadBlock(FileName As String, BlockName As String) As vdBlock
    If String.IsNullOrEmpty(FileName) OrElse Not IO.File.Exists(FileName) Then Return Nothing
    If String.IsNullOrEmpty(BlockName) Then BlockName = IO.Path.GetFileNameWithoutExtension(FileName)
    Dim existing As vdBlock = _vdDoc.Blocks.FindName(BlockName)
    If existing IsNot Nothing Then Return existing

    Dim source As New vdDocument()
    If Not source.Open(FileName) Then Return Nothing
    Dim block As vdBlock = _vdDoc.Blocks.Add(BlockName)
    For Each f As vdFigure In source.Model.Entities
      Dim copy As vdFigure = CType(f.Clone(_vdDoc), vdFigure)
      block.Entities.AddItem(copy)
    Next
    Return block
  End Function

  ''' <summary>
  ''' Loads the drawing file as a block (see LoadBlock, under BlockName when given) and inserts it
  ''' (see CreateVDInsert), scaled evenly by XScale; the model is the only layout. Nothing when the
  ''' file cannot be read.
  ''' </summary>
  Public Function InsertBlock(FileName As String,
                              InsertionPoint As gPoint,
                              Optional Layer As String = "",
                              Optional Rotation As Double = 0,
                              Optional XScale As Double = 1,
                              Optional layoutName As String = "",
                              Optional BlockName As String = "",
                              Optional Attributes As Dictionary(Of String, String) = Nothing,
                              Optional en As Boolean = True) As vdInsert
    Dim block As vdBlock = LoadBlock(FileName, BlockName)
    If block Is Nothing Then Return Nothing
    Return CreateVDInsert(en, block, InsertionPoint, Layer, Rotation, XScale, XScale, XScale, Attributes)
  End Function

  ''' <summary>
  ''' An insert of a loaded block (see LoadBlock) at the point, turned by Rotation (radians) and
  ''' scaled evenly, on the layer, added to the drawing (the print forms and riser blocks are
  ''' inserted by this call alone) and returned for the caller's figures, which add it no second
  ''' time; the model is the only layout, and no property-changed events are raised here.
  ''' Nothing when the block is Nothing.
  ''' </summary>
  Public Function InsertBlock(Block As vdBlock,
                              InsertionPoint As gPoint,
                              Rotation As Double,
                              Scale As Double,
                              Layer As String,
                              Optional layoutName As String = "",
                              Optional dicAttributes As Dictionary(Of String, String) = Nothing,
                              Optional throwPropertyChanged As Boolean = True) As vdInsert
    If Block Is Nothing Then Return Nothing
    Return CreateVDInsert(True, Block, InsertionPoint, Layer, Rotation, Scale, Scale, Scale, dicAttributes)
  End Function

  ''' <summary>
  ''' Adds the image to the document's images and an image figure that fills the box.
  ''' </summary>
  Public Function AddImage(Image As Image, Box As VelmeMex.Geometry.Box) As vdImage
    Dim def As New vdImageDef(_vdDoc)
    def.Name = "Image" & def.Handle.ToString()
    def.Image = Image
    _vdDoc.Images.AddItem(def)
    Dim img As New vdImage(_vdDoc)
    img.ImageDefinition = def
    img.InsertionPoint = Box.BottomLeft.TogPoint()
    img.Width = Box.Width
    img.Height = Box.Height
    Entities.AddItem(img)
    Return img
  End Function
#End Region

#Region "Create figures"
  Public Function CreateLine(en As Boolean,
                             Optional vdColor As Object = Nothing,
                             Optional Dimensions As Single = 0,
                             Optional Layer As String = "",
                             Optional p1 As gPoint = Nothing,
                             Optional p2 As gPoint = Nothing,
                             Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID,
                             Optional LineWeight As VdConstLineWeight = VdConstLineWeight.vdLnWtByLwDefault) As vdLine
    Dim line As New vdLine(New gPoint(If(p1, New gPoint())), New gPoint(If(p2, New gPoint())))
    Prepare(line, vdColor, Dimensions, Layer, LineType)
    line.LineWeight = LineWeight
    Return Finish(en, line)
  End Function

  ''' <summary>
  ''' A polyline through the points. Closed closes it, Open opens it, LeaveAsIs keeps the engine's
  ''' default (open). Filled fills it solid with FillColor, or with the pen colour when FillColor
  ''' is empty.
  ''' </summary>
  Public Function CreatePline(en As Boolean,
                              Optional vdColor As Object = Nothing,
                              Optional PenWidth As Single = 0,
                              Optional Layer As String = "",
                              Optional Points As IEnumerable(Of gPoint) = Nothing,
                              Optional Closed As VelmeMex.Geometry.Polyline.ClosedFlagArgument = VelmeMex.Geometry.Polyline.ClosedFlagArgument.LeaveAsIs,
                              Optional Filled As Boolean = False,
                              Optional FillColor As Color = Nothing,
                              Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID,
                              Optional LineTypeScale As Double = 1,
                              Optional ToolTip As String = "") As vdPolyline
    Dim pts As New gPoints()
    If Points IsNot Nothing Then
      For Each p In Points
        pts.Add(New gPoint(p))
      Next
    End If
    Dim pline As New vdPolyline()
    pline.VertexList = New Vertexes(pts)
    Select Case Closed
      Case VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed
        pline.Flag = VdConstPlineFlag.PlFlagCLOSE
      Case VelmeMex.Geometry.Polyline.ClosedFlagArgument.Open
        pline.Flag = VdConstPlineFlag.PlFlagOPEN
    End Select
    Prepare(pline, vdColor, PenWidth, Layer, LineType)
    pline.LineTypeScale = LineTypeScale
    If Not String.IsNullOrEmpty(ToolTip) Then pline.ToolTip = ToolTip
    If Filled Then
      pline.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
      If FillColor.IsEmpty Then
        pline.HatchProperties.FillColor = New vdColor(pline.PenColor)
      Else
        pline.HatchProperties.FillColor = New vdColor(FillColor)
      End If
    End If
    Return Finish(en, pline)
  End Function

  ''' <summary>
  ''' A polyline through the points as they are (open), filled solid with FillColor when it is not
  ''' empty, else hatched with Hatch (Hatches.None for none) at HatchScale.
  ''' </summary>
  Public Function CreatePline(en As Boolean,
                              vdColor As Object,
                              PenWidth As Single,
                              Layer As String,
                              Points As IEnumerable(Of gPoint),
                              FillColor As Color,
                              Hatch As Constants.Hatches,
                              HatchScale As Single,
                              LineType As Constants.LineTypes,
                              LineTypeScale As Double,
                              Optional ToolTip As String = "") As vdPolyline
    Dim pline As vdPolyline = CreatePline(en, vdColor, PenWidth, Layer, Points, VelmeMex.Geometry.Polyline.ClosedFlagArgument.LeaveAsIs,
                                          Not FillColor.IsEmpty, FillColor, LineType, LineTypeScale, ToolTip)
    If FillColor.IsEmpty Then vdUtil.Hatches.ApplyHatch(pline, Hatch, HatchScale)
    Return pline
  End Function

  ''' <summary>
  ''' A circle; Filled fills it solid in its pen colour.
  ''' </summary>
  Public Function CreateCircle(en As Boolean,
                               Optional vdColor As Object = Nothing,
                               Optional PenWidth As Single = 0,
                               Optional Layer As String = "",
                               Optional Center As gPoint = Nothing,
                               Optional Radius As Double = 0,
                               Optional Filled As Boolean = False) As vdCircle
    Dim circle As New vdCircle()
    circle.Center = New gPoint(If(Center, New gPoint()))
    circle.Radius = Radius
    Prepare(circle, vdColor, PenWidth, Layer, Constants.LineTypes.SOLID)
    If Filled Then
      circle.HatchProperties = New vdHatchProperties(VdConstFill.VdFillModeSolid)
      circle.HatchProperties.FillColor = New vdColor(circle.PenColor)
    End If
    Return Finish(en, circle)
  End Function

  ''' <summary>
  ''' A Width x Height rectangle centred on Center, turned by Rotation (radians) about it, with the
  ''' hatch (Hatches.None for none) at HatchScale.
  ''' </summary>
  Public Function CreateRectangle(en As Boolean,
                                  Layer As String,
                                  vdColor As Object,
                                  Width As Double,
                                  Height As Double,
                                  Center As gPoint,
                                  Optional Rotation As Double = 0,
                                  Optional Hatch As Constants.Hatches = Constants.Hatches.None,
                                  Optional HatchScale As Single = 1) As vdRect
    Dim rect As New vdRect()
    rect.Width = Width
    rect.Height = Height
    rect.Rotation = Rotation
    ' The insertion point is the corner that lies at (-Width/2, -Height/2) from the centre before
    ' the rotation.
    Dim c As New gPoint(If(Center, New gPoint()))
    Dim cosR As Double = System.Math.Cos(Rotation), sinR As Double = System.Math.Sin(Rotation)
    Dim dx As Double = -Width / 2, dy As Double = -Height / 2
    rect.InsertionPoint = New gPoint(c.x + dx * cosR - dy * sinR, c.y + dx * sinR + dy * cosR, c.z)
    Prepare(rect, vdColor, 0, Layer, Constants.LineTypes.SOLID)
    vdUtil.Hatches.ApplyHatch(rect, Hatch, HatchScale)
    Return Finish(en, rect)
  End Function

  ''' <summary>
  ''' A Width x Height rectangle centred on Center with the hatch (Hatches.None for none) at
  ''' HatchScale, drawn with the line type.
  ''' </summary>
  Public Function CreateRectangle(en As Boolean,
                                  Layer As String,
                                  vdColor As Object,
                                  Center As gPoint,
                                  Width As Double,
                                  Height As Double,
                                  Hatch As Constants.Hatches,
                                  HatchScale As Single,
                                  LineType As Constants.LineTypes,
                                  LineTypeScale As Double) As vdRect
    Dim rect As vdRect = CreateRectangle(False, Layer, vdColor, Width, Height, Center, 0, Hatch, HatchScale)
    Prepare(rect, vdColor, 0, Layer, LineType)
    rect.LineTypeScale = LineTypeScale
    Return Finish(en, rect)
  End Function

  ''' <summary>
  ''' A dx x dy rectangle with one corner on pT1 and the opposite corner at pT1 + (dx, dy); a
  ''' negative dx or dy runs left or down from pT1.
  ''' </summary>
  Public Function CreateRectangle(en As Boolean,
                                  Layer As String,
                                  vdColor As Object,
                                  pT1 As gPoint,
                                  dx As Double,
                                  dy As Double) As vdRect
    Dim p As New gPoint(If(pT1, New gPoint()))
    Return CreateRectangle(en, Layer, vdColor, System.Math.Abs(dx), System.Math.Abs(dy), New gPoint(p.x + dx / 2, p.y + dy / 2, p.z))
  End Function

  ''' <summary>
  ''' A text of one or more lines (split at line breaks) at InsertionPoint, wrapped in a box of
  ''' BoxWidth, turned by Rotation (radians).
  ''' </summary>
  Public Function CreateMultilineText(en As Boolean,
                                      Text As String,
                                      InsertionPoint As gPoint,
                                      Height As Double,
                                      BoxWidth As Double,
                                      Rotation As Double,
                                      Optional vdColor As Object = Nothing,
                                      Optional HorJustify As VdConstHorJust = VdConstHorJust.VdTextHorLeft,
                                      Optional VerJustify As VdConstVerJust = VdConstVerJust.VdTextVerBaseLine,
                                      Optional Layer As String = "") As vdMText
    Dim txt As New vdMText()
    txt.TextString = If(Text, "")
    txt.InsertionPoint = New gPoint(If(InsertionPoint, New gPoint()))
    txt.Height = Height
    txt.BoxWidth = BoxWidth
    txt.HorJustify = HorJustify
    txt.VerJustify = VerJustify
    txt.Rotation = Rotation
    Prepare(txt, vdColor, 0, Layer, Constants.LineTypes.SOLID)
    Return Finish(en, txt)
  End Function

  ''' <summary>
  ''' A text at InsertionPoint, turned by Rotation (radians).
  ''' </summary>
  Public Function CreateText(en As Boolean,
                             Text As String,
                             InsertionPoint As gPoint,
                             Height As Double,
                             Optional PenWidth As Single = 0,
                             Optional vdColor As Object = Nothing,
                             Optional HorJustify As VdConstHorJust = VdConstHorJust.VdTextHorLeft,
                             Optional VerJustify As VdConstVerJust = VdConstVerJust.VdTextVerBaseLine,
                             Optional Layer As String = "",
                             Optional Rotation As Double = 0) As vdText
    Dim txt As New vdText()
    txt.TextString = If(Text, "")
    txt.InsertionPoint = New gPoint(If(InsertionPoint, New gPoint()))
    txt.Height = Height
    txt.HorJustify = HorJustify
    txt.VerJustify = VerJustify
    txt.Rotation = Rotation
    Prepare(txt, vdColor, PenWidth, Layer, Constants.LineTypes.SOLID)
    Return Finish(en, txt)
  End Function

  ''' <summary>
  ''' An insert of the block at InsertionPoint, turned by Rotation (radians) and scaled. The block
  ''' is added to the document's blocks when it is not there. With Attributes, the insert gets the
  ''' block's attributes and those whose tag is a key take its value.
  ''' </summary>
  Public Function CreateVDInsert(en As Boolean,
                                 Block As vdBlock,
                                 InsertionPoint As gPoint,
                                 Optional Layer As String = "",
                                 Optional Rotation As Double = 0,
                                 Optional XScale As Double = 1,
                                 Optional YScale As Double = 1,
                                 Optional ZScale As Double = 1,
                                 Optional Attributes As Dictionary(Of String, String) = Nothing) As vdInsert
    If Block IsNot Nothing AndAlso Not _vdDoc.Blocks.FindItem(Block) Then _vdDoc.Blocks.AddItem(Block)
    Dim ins As New vdInsert()
    ins.Block = Block
    ins.InsertionPoint = New gPoint(If(InsertionPoint, New gPoint()))
    ins.Rotation = Rotation
    ins.Xscale = XScale
    ins.Yscale = YScale
    ins.Zscale = ZScale
    Prepare(ins, Nothing, 0, Layer, Constants.LineTypes.SOLID)
    If Attributes IsNot Nothing Then
      ins.CreateDefaultAttributes()
      For Each att As vdAttrib In ins.Attributes
        If Attributes.ContainsKey(att.TagString) Then att.ValueString = Attributes(att.TagString)
      Next
    End If
    Return Finish(en, ins)
  End Function
#End Region

#Region "Helpers"
  Private Function GetLayer(name As String) As vdLayer
    Return _vdDoc.Layers.Add(name)
  End Function

  ''' <summary>
  ''' Ties the figure to the document with its defaults, then sets layer, pen and line type.
  ''' </summary>
  Private Sub Prepare(fig As vdFigure, vdColor As Object, PenWidth As Single, Layer As String, LineType As Constants.LineTypes)
    fig.SetUnRegisterDocument(_vdDoc)
    fig.setDocumentDefaults()
    If Not String.IsNullOrWhiteSpace(Layer) Then fig.Layer = GetLayer(Layer)
    SetPenColor(fig, vdColor)
    If PenWidth > 0 Then fig.PenWidth = PenWidth
    Select Case LineType
      Case Constants.LineTypes.DASHED
        fig.LineType = _vdDoc.LineTypes.Add("DASHED")
      Case Else
        fig.LineType = _vdDoc.LineTypes.Add("SOLID")
    End Select
  End Sub

  Private Shared Sub SetPenColor(fig As vdFigure, vdColor As Object)
    If vdColor Is Nothing Then
      fig.PenColor.ByLayer = True
    ElseIf TypeOf vdColor Is Color Then
      Dim c As Color = CType(vdColor, Color)
      If c.IsEmpty Then
        fig.PenColor.ByLayer = True
      Else
        fig.PenColor.SystemColor = c
      End If
    ElseIf TypeOf vdColor Is vdColor Then
      fig.PenColor = New vdColor(CType(vdColor, vdColor))
    Else
      Select Case CInt(vdColor)
        Case Constants.PenColors.ByLayer
          fig.PenColor.ByLayer = True
        Case Constants.PenColors.ByBlock
          fig.PenColor.ByBlock = True
        Case Else
          fig.PenColor.ColorIndex = CShort(CInt(vdColor))
      End Select
    End If
  End Sub

  Private Function Finish(Of T As vdFigure)(en As Boolean, fig As T) As T
    If en Then Entities.AddItem(fig)
    Return fig
  End Function
#End Region

#Region "Draw order"
  ''' <summary>
  ''' Orders figures by their Label, which holds their draw order as a zero-padded number ("019"
  ''' before "020"): figures sorted with it are drawn in that order. Figures without a label come
  ''' first.
  ''' </summary>
  Public Class vdFigureLabelComparer
    Implements IComparer(Of vdFigure)

    Public Function Compare(x As vdFigure, y As vdFigure) As Integer Implements IComparer(Of vdFigure).Compare
      Dim lx As String = If(x Is Nothing, Nothing, x.Label)
      Dim ly As String = If(y Is Nothing, Nothing, y.Label)
      Return String.CompareOrdinal(If(lx, ""), If(ly, ""))
    End Function
  End Class
#End Region
End Class
End Namespace
