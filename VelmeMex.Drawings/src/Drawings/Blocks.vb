' Builds and manipulates VectorDraw blocks. Shared helpers create lines, polylines, rectangles,
' circles, arcs, text, points, dimensions and spheres inside a block. Other helpers place blocks
' as inserts in a document's active layout or inside other blocks, and read, render, export or
' explode blocks. Every figure helper goes through AddToBlock, which binds the figure to the
' document and applies its defaults before adding it. For that reason, overloads that take a layer
' name first make that layer the document's active layer and then delegate. GetTableBlock combines
' the primitive helpers into a grid table laid out downward from the origin, and the render and
' PDF routines clear a scratch document before drawing into it.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports VectorDraw
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Dxf
Imports VectorDraw.Professional.PrintingUtilities
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Render
Imports VectorDraw.Serialize
Imports VelmeMex.vdUtil
Namespace Drawings
''' <summary>
''' Has only Shared members, so callers use it as a function library without creating an instance.
''' All state lives in the vdDocument and vdBlock objects passed in.
''' </summary>
Public Class Blocks
    ' Utilities to create VectorDraw block definitions

#Region "Main routine"

    Const X = 0, Y = 1, Z = 2

    ''' <summary>
    ''' Identifies one table cell by zero-based column and row, matching the (column, row) indexing
    ''' of GetTableBlock's GridArray. GetTableBlock takes a list of these to shade cells.
    ''' </summary>
    Public Structure TableCell
        ' The row and column referring to the breadboard space
        Public Column As Integer
        Public Row As Integer
        ''' <summary>
        ''' Arguments come column first, then row, the same order as GridArray's two dimensions.
        ''' </summary>
        Public Sub New(c As Integer, r As Integer)
            Column = c
            Row = r
        End Sub
    End Structure


#Region "Add to block"

    ' Add items to block
    Public Shared Sub AddToBlock(Figure As vdFigure, Block As vdBlock, doc As vdDocument, Optional sLayer As String = "")

        ' Safety check - create the layer if it does not already exist
        If sLayer IsNot Nothing Then
            ' The named layer, created when it is missing, becomes the active layer. Callers in this
            ' class never pass sLayer, so they select the layer themselves.
            If sLayer.Trim() <> "" Then
                Dim Layer As vdLayer
                Layer = doc.Layers.FindName(sLayer)
                If Layer Is Nothing Then
                    ' Layer does not exist - create it
                    doc.Layers.Add(sLayer)
                    ' The layer is looked up again after Add, so the instance made active is the
                    ' one held in the collection.
                    Layer = doc.Layers.FindName(sLayer)
                End If
                doc.ActiveLayer = Layer
            End If
        End If


        ' Binding the figure to the document first lets setDocumentDefaults take the document's
        ' current settings, including whatever active layer was chosen before this call. Callers
        ' overwrite individual properties after this returns.
        Figure.SetUnRegisterDocument(doc)
        Figure.setDocumentDefaults()
        ' The figure joins the block's entity list before its geometry is set, so callers in this
        ' class set properties on the same object afterwards and call its Update themselves.
        Block.Entities.AddItem(Figure)
        ' The block is recalculated after every single addition.
        Block.Update()
    End Sub

#End Region

#Region "Add Entities"
    ' Functions to add vdentities to a document active layout

    Public Shared Function AddBlockAndInsert(Document As vdDocument, _
                                             Block As vdBlock, _
                                             InsertionPoint As gPoint, _
                                             Rotation As Double, _
                                             Scale As Single, _
                                             Optional sLayer As String = Nothing, _
                                             Optional Label As String = "", _
                                            Optional Attributes As Dictionary(Of String, String) = Nothing
                                            ) As vdFigures.vdInsert
        ' Add block and insert to the the document, at the insertion point and at the appropriate rotation and scale
        ' Return a reference to the inserted block
        Dim Insert1 As vdFigures.vdInsert
        Dim Layer As vdLayer
        Dim i As Integer, j As Integer
        Dim AttDef As vdFigures.vdAttribDef

        ' An empty or whitespace sLayer leaves the active layer unchanged. Nothing, the default,
        ' is tested before Trim is called on the name.
        If sLayer IsNot Nothing Then
            If sLayer.Trim() <> "" Then
                Layer = Document.Layers.FindName(sLayer)
                If Layer Is Nothing Then
                    ' Layer does not exist - create it
                    Document.Layers.Add(sLayer)
                    Layer = Document.Layers.FindName(sLayer)
                End If
                Document.ActiveLayer = Layer
            End If
        End If


        ' Add the block to the document. Add it to the end of the blocks list
        '      Remove the block if it is already present
        If Document.Blocks.FindItem(Block) Then
            Document.Blocks.RemoveItem(Block)
        End If
        ' Removing first keeps the same block object from appearing twice when it is inserted
        ' repeatedly. Each call moves it to the end of the collection.
        Document.Blocks.AddItem(Block)

        Insert1 = New vdFigures.vdInsert

        ' Binding the insert and applying document defaults happens after the layer switch, so the
        ' insert lands on the layer made active above.
        Insert1.SetUnRegisterDocument(Document)
        Insert1.setDocumentDefaults()

        ' Set the properties of the insert...
        Insert1.Block = Block
        Insert1.InsertionPoint = InsertionPoint
        ' Rotation arrives in degrees and is converted, e.g. 90 becomes about 1.5708 radians. The
        ' single Scale value feeds both axes, so the block keeps its proportions.
        Insert1.Rotation = Globals.DegreesToRadians(Rotation)
        Insert1.Label = Label
        Insert1.Xscale = Scale
        Insert1.Yscale = Scale
        ' Attributes are created only when a dictionary is passed. Each default attribute whose
        ' TagString is a key gets that value; tags missing from the dictionary keep their
        ' defaults, and keys with no matching tag are ignored.
        If Attributes IsNot Nothing Then
            Insert1.CreateDefaultAttributes()
            For Each obj As VectorDraw.Professional.vdFigures.vdAttrib In Insert1.Attributes
                If Attributes.ContainsKey(obj.TagString) Then
                    obj.ValueString = Attributes.Item(obj.TagString)
                End If
            Next
        End If

        ' The insert goes into the active layout, which need not be Document.Model.
        Document.ActiveLayOut.Entities.AddItem(Insert1)
        Insert1.Invalidate()

        Return Insert1

    End Function

    ' Add an insert to a document...
    Public Shared Function AddInsert(Document As vdDocument, _
                                          Block As vdBlock, _
                                          InsertionPoint As gPoint, _
                                          Optional Rotation As Double = 0, _
                                          Optional Scale As Single = 1, _
                                          Optional sLayer As String = Nothing, _
                                          Optional Label As String = "") As vdFigures.vdInsert
        Dim Insert1 As vdFigures.vdInsert
        Dim Layer As vdLayer
        ' Same layer rule as AddBlockAndInsert: Nothing or blank keeps the current active layer,
        ' and any other name is created when missing and then made active.
        If sLayer IsNot Nothing Then
            If sLayer.Trim() <> "" Then
                Layer = Document.Layers.FindName(sLayer)
                If Layer Is Nothing Then
                    ' Layer does not exist - create it
                    Document.Layers.Add(sLayer)
                    Layer = Document.Layers.FindName(sLayer)
                End If
                Document.ActiveLayer = Layer
            End If
        End If

        ' Unlike AddBlockAndInsert, the block is not added to Document.Blocks here, so the caller
        ' must register it. AddInsertIntoDocument does so just before calling this.
        Insert1 = New vdFigures.vdInsert

        Insert1.SetUnRegisterDocument(Document)
        Insert1.setDocumentDefaults()

        ' Set the properties of the insert...
        Insert1.Block = Block
        Insert1.InsertionPoint = InsertionPoint
        ' Rotation is given in degrees and defaults to 0; Scale defaults to 1 on both axes.
        Insert1.Rotation = Globals.DegreesToRadians(Rotation)
        Insert1.Label = Label
        Insert1.Xscale = Scale
        Insert1.Yscale = Scale
        ' Default attributes are always created, but no values are filled in.
        Insert1.CreateDefaultAttributes()

        Document.ActiveLayOut.Entities.AddItem(Insert1)
        Insert1.Invalidate()

        Return Insert1

    End Function

#End Region

    ''' <summary>
    ''' Layer-aware overload: it selects or creates sLayer as the active layer, then delegates to
    ''' the overload below so the new insert takes that layer when its defaults are applied, and
    ''' finally fills attribute values.
    ''' </summary>
    Public Shared Function AddInsertIntoBlock( _
                                             Document As vdDocument, _
                                             FromBlock As vdBlock, _
                                             ByRef ToBlock As vdBlock, _
                                             ByVal InsertionPoint As gPoint, _
                                             ByVal sLayer As String, _
                                             Optional Attributes As Dictionary(Of String, String) = Nothing, _
                                            Optional ByVal nXscale As Double = 1, _
                                             Optional ByVal nYscale As Double = 1, _
                                             Optional ByVal nRotation As Double = 0
                                            ) As vdFigures.vdInsert
        ' Add the block to the document and insert it into ToBlock, at the appropriate rotation and scale
        ' Return a reference to the inserted block

        If sLayer IsNot Nothing Then
            If sLayer.Trim() <> "" Then
                Dim Layer As vdLayer
                Layer = Document.Layers.FindName(sLayer)
                If Layer Is Nothing Then
                    ' Layer does not exist - create it
                    Document.Layers.Add(sLayer)
                    Layer = Document.Layers.FindName(sLayer)
                End If
                Document.ActiveLayer = Layer
            End If
        End If

        Dim i As vdFigures.vdInsert
        ' These positional Double arguments match the overload without sLayer exactly, so this is
        ' not a recursive call.
        i = AddInsertIntoBlock(Document, FromBlock, ToBlock, InsertionPoint, nXscale, nYscale, nRotation)
        If Attributes IsNot Nothing Then
            ' Default attributes are rebuilt on the returned insert. Each dictionary key is then
            ' matched with FindTagName, and keys without a matching tag are skipped.
            i.CreateDefaultAttributes()
            For Each obj As KeyValuePair(Of String, String) In Attributes
                Dim attribute = i.Attributes.FindTagName(obj.Key)
                If attribute IsNot Nothing Then
                    attribute.ValueString = obj.Value
                End If
            Next
        End If

        Return i
    End Function

    ''' <summary>
    ''' Registers FromBlock in Document's block collection and places a new insert of it inside
    ''' ToBlock, not in a layout.
    ''' </summary>
    Public Shared Function AddInsertIntoBlock( _
 Document As vdDocument, _
 FromBlock As vdBlock, _
 ByRef ToBlock As vdBlock, _
 ByVal InsertionPoint As gPoint, _
 Optional ByVal nXscale As Double = 1, _
 Optional ByVal nYscale As Double = 1, _
 Optional ByVal nRotation As Double = 0
) As vdFigures.vdInsert
        ' Add the block to the document and insert it into ToBlock, at the appropriate rotation and scale
        ' Return a reference to the inserted block
        If FromBlock.Document IsNot Nothing AndAlso Not FromBlock.Document Is Document Then
            ' If FromBlock belongs to a different document, it is first removed from that
            ' document's block collection before being added to this one.
            FromBlock.Document.Blocks.RemoveItem(FromBlock)
        End If
        ' Removing and re-adding puts FromBlock at the end of the collection without a second
        ' entry.
        If Document.Blocks.FindItem(FromBlock) Then
            Document.Blocks.RemoveItem(FromBlock)
        End If
        Document.Blocks.AddItem(FromBlock)

        Dim Insert1 = New vdFigures.vdInsert

        Insert1.SetUnRegisterDocument(Document)
        Insert1.setDocumentDefaults()

        ' Set the properties of the insert...
        Insert1.Block = FromBlock
        Insert1.InsertionPoint = InsertionPoint
        Insert1.Xscale = nXscale
        Insert1.Yscale = nYscale
        ' nRotation is assigned unchanged, with no degree conversion, unlike AddBlockAndInsert and
        ' AddInsert. X and Y scales may differ here.
        Insert1.Rotation = nRotation
        Insert1.CreateDefaultAttributes()

        ' ToBlock is updated after the nested insert is added, but ToBlock itself is not added to
        ' Document.Blocks here.
        ToBlock.Entities.AddItem(Insert1)
        ToBlock.Update()

        Return Insert1

    End Function

    ''' <summary>
    ''' Wraps FromBlock in a new block so that the attribute values sit on an insert nested inside
    ''' the wrapper. The wrapper is then placed in the active layout at InsertionPoint.
    ''' </summary>
    Public Shared Function AddInsertIntoDocument(
                                             Document As vdDocument, _
                                             FromBlock As vdBlock, _
                                             ByVal InsertionPoint As gPoint, _
                                             ByVal Attributes As Dictionary(Of String, String), _
                                             Optional ByVal nXscale As Double = 1, _
                                             Optional ByVal nYscale As Double = 1, _
                                             Optional ByVal nRotation As Double = 0
                                            ) As vdFigures.vdInsert
        ' Add the insert into the active document
        ' Necessary for dynamic blocks, because  attributes can only be defined in the ActiveLayOut if they are to be rendered
        Dim ToBlock = New vdBlock
        ' For a block named "Valve" the wrapper is named "ValveWrapper".
        ToBlock.Name = FromBlock.Name & "Wrapper"
        ' Create a wrapper block and insert the fromblock into the wrapper block
        Dim intoBlockInsert = AddInsertIntoBlock(Document, FromBlock, ToBlock, New gPoint(0, 0), nXscale, nYscale, nRotation)

        ' Then insert the wrapper block in the document
        For Each kv As KeyValuePair(Of String, String) In Attributes
            ' Attributes must not be Nothing, because For Each runs over it unconditionally.
            ' SetAttribValue writes each value onto the inner insert, whose default attributes
            ' were created by AddInsertIntoBlock.
            intoBlockInsert.SetAttribValue(kv.Key, kv.Value)
        Next
        ' AddInsert does not add the wrapper block to Document.Blocks, so it is added here.
        Document.Blocks.AddItem(ToBlock)
        ' AddInsert uses rotation 0 and scale 1. The scale and rotation given here therefore apply
        ' only to the inner insert, which sits at the wrapper's origin, so InsertionPoint alone
        ' positions the wrapper.
        Return AddInsert(Document, ToBlock, InsertionPoint)

    End Function

#Region "Add Basic Entities to Block"
    ' Add a text entity...
    Public Shared Function AddTextToBlock(Document As vdDocument, _
                                          Block As vdBlock, _
                                          sText As String, _
                                          InsertionPoint As gPoint, _
                                          Height As Double, _
                                          Optional PenWidth As Double = 0, _
                                          Optional PenColor As PenColors = PenColors.ByBlock, _
                                          Optional HorJustify As VdConstHorJust = 0, _
                                           Optional VerJustify As VdConstVerJust = 0, _
                                          Optional sLayer As String = "") As vdFigures.vdText

        Dim vdText As vdFigures.vdText, Layer As vdLayer

        ' Comparing with <> treats Nothing as empty, so an omitted layer name leaves the active
        ' layer unchanged.
        If sLayer <> "" Then
            Layer = Document.Layers.FindName(sLayer)
            If Layer Is Nothing Then
                ' Layer does not exist - create it
                Document.Layers.Add(sLayer)
                Layer = Document.Layers.FindName(sLayer)
            End If
            Document.ActiveLayer = Layer
        End If

        vdText = New vdFigures.vdText
        ' The text is bound to the document with the active layer chosen above; the properties set
        ' below overwrite its defaults.
        AddToBlock(vdText, Block, Document)

        With vdText
            ' Set Pen Color
            Select Case PenColor
                ' ByLayer and ByBlock set the inheritance flags. Any other PenColors value is used
                ' directly as the colour index.
                Case PenColors.ByLayer
                    .PenColor.ByLayer = True
                Case PenColors.ByBlock
                    .PenColor.ByBlock = True
                Case Else
                    .PenColor.ColorIndex = PenColor
            End Select
            ' A Nothing string is stored as empty text.
            If sText Is Nothing Then sText = ""
            .TextString = sText
            .InsertionPoint = InsertionPoint
            .Height = Height
            .PenWidth = PenWidth
            ' Justifications are assigned only when they differ from the default values, otherwise
            ' the text keeps its own default.
            If HorJustify <> VdConstHorJust.vdTextHorJustifyLeft Then
                .HorJustify = HorJustify
            End If
            If VerJustify <> 0 Then
                .VerJustify = VerJustify
            End If
        End With


        Return vdText

    End Function

    ' Add a centreline point type
    Public Shared Function AddPointToBlock(Document As vdDocument, _
                                   Block As vdBlock, _
                                   ByVal InsertionPoint As gPoint, _
                                   ByVal Label As String, _
                                   Optional Visible As Boolean = False _
                                   ) As vdFigures.vdPoint

        Dim vdPoint As vdFigures.vdPoint
        vdPoint = New vdFigures.vdPoint

        AddToBlock(vdPoint, Block, Document)

        vdPoint.InsertionPoint = InsertionPoint
        ' The label is the key that GetPointFromBlock and GetVdPointFromBlock match on to find
        ' this point later.
        vdPoint.Label = Label
        ' Points are hidden unless Visible is True, so they mark locations without being drawn.
        If Not Visible Then
            vdPoint.visibility = VectorDraw.Professional.vdPrimaries.vdFigure.VisibilityEnum.Invisible
        End If

        vdPoint.Update()

        Return vdPoint

    End Function

    ' Line at specific point
    ' Do everything in XY Plane
    Public Shared Function AddLineToBlock(Document As vdDocument, _
                                           Block As vdBlock, _
                                            PenColor As PenColors, _
                                            PenWidth As Single, _
                                            ByVal sLayer As String, _
                                           StartPoint As gPoint, _
                                           EndPoint As gPoint, _
                                           Optional LineType As LineTypes = LineTypes.SOLID _
                                           ) As vdFigures.vdLine
        'Add Layer if doesnt exist
        Dim vdLine As vdFigures.vdLine, Layer As vdLayer

        ' Same layer handling as the other overloads: Nothing or blank keeps the current layer,
        ' and a new name is created and made active.
        If sLayer IsNot Nothing Then
            If sLayer.Trim() <> "" Then
                Layer = Document.Layers.FindName(sLayer)
                If Layer Is Nothing Then
                    ' Layer does not exist - create it
                    Document.Layers.Add(sLayer)
                    Layer = Document.Layers.FindName(sLayer)
                End If
                Document.ActiveLayer = Layer
            End If
        End If

        ' The call comes after the layer switch, so the line's defaults come from the newly active
        ' layer.
        Return AddLineToBlock(Document, Block, PenColor, PenWidth, StartPoint, EndPoint, LineType)
    End Function
    Public Shared Function AddLineToBlock(Document As vdDocument, _
                                           Block As vdBlock, _
                                            PenColor As PenColors, _
                                            PenWidth As Single, _
                                           StartPoint As gPoint, _
                                           EndPoint As gPoint, _
                                           Optional LineType As LineTypes = LineTypes.SOLID _
                                           ) As vdFigures.vdLine
        ' The end points are fixed by the constructor, and AddToBlock then binds the line and adds
        ' it to the block.
        Dim vdLine As vdFigures.vdLine = New vdFigures.vdLine(StartPoint, EndPoint)
        AddToBlock(vdLine, Block, Document)

        Select Case PenColor
            Case PenColors.ByLayer
                vdLine.PenColor.ByLayer = True
            Case PenColors.ByBlock
                vdLine.PenColor.ByBlock = True
            Case Else
                vdLine.PenColor.ColorIndex = PenColor
        End Select
        ' A PenWidth of zero or less leaves the width set by the document defaults.
        If PenWidth > 0 Then vdLine.PenWidth = PenWidth
        ' Only SOLID and DASHED change the line type; any other LineTypes value keeps the default
        ' from setDocumentDefaults.
        SetLineType(vdLine, LineType, Document)
        vdLine.Update()
        Return vdLine
    End Function

    ' Polyline at specific point...
    Public Shared Function AddPlineToBlock(Document As vdDocument, _
                                           Block As vdBlock, _
                                           PenColor As Constants.PenColors, _
                                           Flag As VdConstPlineFlag, _
                                           PenWidth As Double, _
                                           ByVal sLayer As String, _
                                           ParamArray PolylinePoints() As gPoint _
                                           ) As vdFigures.vdPolyline
        If sLayer IsNot Nothing Then
            If sLayer.Trim() <> "" Then
                Dim Layer = Document.Layers.FindName(sLayer)
                If Layer Is Nothing Then
                    ' Layer does not exist - create it
                    Document.Layers.Add(sLayer)
                    Layer = Document.Layers.FindName(sLayer)
                End If
                Document.ActiveLayer = Layer
            End If
        End If
        ' The ParamArray is forwarded as an array, so the points reach the base overload unchanged
        ' and in order.
        Return AddPlineToBlock(Document, Block, PenColor, Flag, PenWidth, PolylinePoints)
    End Function

    Public Shared Function AddPlineToBlock(Document As vdDocument, _
                                           Block As vdBlock, _
                                           PenColor As Constants.PenColors, _
                                           Flag As VdConstPlineFlag, _
                                           PenWidth As Double, _
                                           ParamArray PolylinePoints() As gPoint _
                                           ) As vdFigures.vdPolyline

        Dim vdPLine As vdFigures.vdPolyline = New vdFigures.vdPolyline
        AddToBlock(vdPLine, Block, Document)

        ' The points become the vertex list in the order given. GetTableBlock passes PlFlagCLOSE
        ' for its border and PlFlagOPEN for single separator lines.
        vdPLine.VertexList = New Vertexes(New gPoints(PolylinePoints))
        vdPLine.Flag = Flag
        Select Case PenColor
            Case PenColors.ByLayer
                vdPLine.PenColor.ByLayer = True
            Case PenColors.ByBlock
                vdPLine.PenColor.ByBlock = True
            Case Else
                vdPLine.PenColor.ColorIndex = PenColor
        End Select
        ' PenWidth is always assigned here, including 0, unlike AddLineToBlock, which skips values
        ' of zero or less.
        vdPLine.PenWidth = PenWidth
        vdPLine.Update()
        Return vdPLine
    End Function

    ' Add a Rectangle anywhere on the XY plane
    Public Shared Function AddRectToBlock(Document As vdDocument, _
                                           Block As vdBlock, _
                                           PenColor As PenColors, _
                                           p1 As gPoint, _
                                           nWidth As Double, _
                                           nHeight As Double, _
                                           Optional hatch As Integer = -1, _
                                           Optional HatchScale As Single = 0.1, _
                                           Optional LineType As LineTypes = LineTypes.SOLID _
                                           ) As vdFigures.vdRect

        Dim vdRect As vdFigures.vdRect = New vdFigures.vdRect
        AddToBlock(vdRect, Block, Document)

        Select Case PenColor
            Case PenColors.ByLayer
                vdRect.PenColor.ByLayer = True
            Case PenColors.ByBlock
                vdRect.PenColor.ByBlock = True
            Case Else
                vdRect.PenColor.ColorIndex = PenColor
        End Select

        vdRect.Width = nWidth
        vdRect.Height = nHeight
        ' p1 is the rectangle's insertion point. GetTableBlock passes a row's or cell's
        ' bottom-left corner with positive width and height.
        vdRect.InsertionPoint = p1
        SetLineType(vdRect, LineType, Document)

        ' The hatch number and scale go straight to Hatches.ApplyHatch. GetTableBlock passes -1
        ' for plain outlines and 0 for highlighted cells.
        Hatches.ApplyHatch(vdRect, hatch, HatchScale)

        vdRect.Update()
        Return vdRect
    End Function

    ' Add a circle to the block...
    ' Add a circle on the XY plane
    Public Shared Function AddCircleToBlock(Document As vdDocument, _
                                           Block As vdBlock, _
                                           PenColor As PenColors, _
                                           PenWidth As Single, _
                                           Center As gPoint, _
                                           Radius As Double, _
                                           Optional HatchPattern As String = "", _
                                           Optional HatchScale As Single = 1 _
                                           ) As vdFigures.vdCircle


        Dim vdCircle As vdFigures.vdCircle = New vdFigures.vdCircle
        AddToBlock(vdCircle, Block, Document)

        Select Case PenColor
            Case PenColors.ByLayer
                vdCircle.PenColor.ByLayer = True
            Case PenColors.ByBlock
                vdCircle.PenColor.ByBlock = True
            Case Else
                vdCircle.PenColor.ColorIndex = PenColor
        End Select
        ' A PenWidth of zero or less keeps the default width, as in AddLineToBlock.
        If PenWidth > 0 Then vdCircle.PenWidth = PenWidth
        vdCircle.Center = Center
        vdCircle.Radius = Radius
        vdCircle.Update()

        ' HatchPattern must not be Nothing, because ToUpper is called on it. The test ignores
        ' case, so "solid" also gives a solid fill, while an empty string leaves the circle
        ' unfilled.
        Select Case HatchPattern.ToUpper()
            Case ""
            Case "SOLID"
                ' Circle geometry will be approximated as a Polygon
                vdCircle.HatchProperties = New vdHatchProperties(VdConstFill.vdFillModeSolid)
            Case Else
                vdCircle.HatchProperties = New vdHatchProperties
                vdCircle.HatchProperties.FillMode = CType(12, VdConstFill)
                ' Any other name is looked up in the document's hatch patterns with the caller's
                ' original spelling, and HatchScale is applied to it.
                vdCircle.HatchProperties.HatchPattern = Document.HatchPatterns.FindName(HatchPattern)
                vdCircle.HatchProperties.HatchScale = HatchScale
        End Select

        Return vdCircle

    End Function

    ' Add an arc to the block
    Public Shared Function AddArcToBlock(Document As vdDocument, _
                                 Block As vdBlock, _
                                 PenColor As PenColors, _
                                 PenWidth As Single, _
                                 Center As gPoint, _
                                 Radius As Double, _
                                 StartAngle As Double, _
                                 EndAngle As Double _
                                 ) As vdFigures.vdArc


        Dim vdArc As vdFigures.vdArc = New vdFigures.vdArc
        AddToBlock(vdArc, Block, Document)

        Select Case PenColor
            Case PenColors.ByLayer
                vdArc.PenColor.ByLayer = True
            Case PenColors.ByBlock
                vdArc.PenColor.ByBlock = True
            Case Else
                vdArc.PenColor.ColorIndex = PenColor
        End Select
        If PenWidth > 0 Then vdArc.PenWidth = PenWidth
        vdArc.Center = Center
        vdArc.Radius = Radius
        ' StartAngle and EndAngle are stored as given, with none of the degree conversion the
        ' insert helpers apply to rotation.
        vdArc.StartAngle = StartAngle
        vdArc.EndAngle = EndAngle

        vdArc.Update()

        Return vdArc
    End Function

    Public Shared Function AddDimensionToBlock( _
                                          Doc As vdDocument, _
                                          Block As vdBlock, _
                                          DefPoint1 As gPoint, _
                                          DefPoint2 As gPoint, _
                                          DimDist As Single, _
                                          Angle As Single, _
                                          Optional sText As String = "", _
                                          Optional DimType As VdConstDimType = CType(1, VdConstDimType), _
                                          Optional ByVal sLayer As String = "", _
                                          Optional ByVal sDimensionStyle As String = "" _
                                          ) As vdFigures.vdDimension
        '------->FIND THE DIMENSION STYLE IF NOT FOUND SET STANDARD DIMENSION STYLE

        Dim Dimstyle = Doc.DimStyles.FindName(sDimensionStyle)

        ' When the document has no dimension style of that name, its Standard style is used
        ' instead.
        If Dimstyle Is Nothing Then
            Dimstyle = Doc.DimStyles.Standard
        End If

        Dim Dimension As vdFigures.vdDimension
        Dimension = New vdFigures.vdDimension

        AddToBlock(Dimension, Block, Doc)

        Dimension.DefPoint1 = DefPoint1
        Dimension.DefPoint2 = DefPoint2
        Dimension.Style = Dimstyle
        '----->Set Dimension Type
        Dimension.dimType = DimType
        '----->Set Line Position DimDist from the middle of the definition points
        Dim myPointMidDef As gPoint = gPoint.MidPoint(DefPoint1, DefPoint2)
        ' The dimension line sits DimDist from the midpoint of the definition points, in direction
        ' Angle in radians. Example: DefPoint1 (0,0), DefPoint2 (10,0), Angle PI/2 and DimDist 2
        ' give midpoint (5,0) and line position (5,2).
        Dim myLinePoint As gPoint = myPointMidDef.Polar(Angle, DimDist)
        ' After this, only a non-empty sText overrides the dimension's text; both empty and
        ' Nothing leave it alone.
        Dimension.LinePosition = myLinePoint
        '----->Set The Diminsion Text
        If sText <> "" Then Dimension.dimText = sText

        Return Dimension
    End Function

    ' Add an angle dimension to the drawing...
    Public Shared Function AddDimensionAngularToBlock(vdDocument As vdDocument, _
                                               Block As vdBlock, _
                                               AngleVertex As gPoint, _
                                               FirstEndPoint As gPoint, _
                                               SecondEndPoint As gPoint, _
                                               LinePosition As gPoint, _
                                                Optional ByVal sDimensionStyle As String = "") As vdFigures.vdDimension

        Dim Dimstyle = vdDocument.DimStyles.FindName(sDimensionStyle)

        ' Style fallback works as in AddDimensionToBlock: an unknown name gives the Standard
        ' style.
        If Dimstyle Is Nothing Then
            Dimstyle = vdDocument.DimStyles.Standard
        End If

        Dim Dimension As vdFigures.vdDimension
        Dimension = New vdFigures.vdDimension

        AddToBlock(Dimension, Block, vdDocument)

        ' The vertex goes in DefPoint1 and the two arm ends in DefPoint3 and DefPoint4.
        ' LinePosition is taken directly from the caller rather than computed as in
        ' AddDimensionToBlock.
        With Dimension
            .DefPoint1 = AngleVertex
            .DefPoint3 = FirstEndPoint
            .DefPoint4 = SecondEndPoint
            .LinePosition = LinePosition
            .Style = Dimstyle
            .dimType = CType(5, VdConstDimType)
        End With

        Return Dimension
    End Function


    Public Shared Function AddSphereToblock(Document As vdDocument, _
                                           Block As vdBlock, _
                                           PenColor As PenColors, _
                                           center As gPoint, _
                                           rad As Double, _
                                           lon As Integer, _
                                           lat As Integer) As vdFigures.vdPolyface

        Dim Sphere As vdFigures.vdPolyface = New vdFigures.vdPolyface
        AddToBlock(Sphere, Block, Document)
        ' The mesh is generated after the figure is already in the block; lon and lat are passed
        ' to CreateSphere unchanged.
        Sphere.CreateSphere(center, rad, lon, lat)
        Select Case PenColor
            Case PenColors.ByLayer
                Sphere.PenColor.ByLayer = True
            Case PenColors.ByBlock
                Sphere.PenColor.ByBlock = True
            Case Else
                Sphere.PenColor.ColorIndex = PenColor
        End Select
        Sphere.Update()

        Return Sphere

    End Function

    Public Shared Function AddBlockFromDocument( _
                    Document As vdDocument, _
                    BlockDocument As vdDocument, _
                    InsertionPoint As gPoint, _
                    Rotation As Double, _
                    Scale As Single, _
                    Optional sLayer As String = Nothing, _
                    Optional Label As String = "", _
                    Optional Attributes As Dictionary(Of String, String) = Nothing
                    ) As vdFigures.vdInsert
        ' The whole BlockDocument is imported as one block named DocBlock. When AddFromDocument
        ' returns Nothing, nothing is inserted and Nothing is returned.
        Dim b = Document.Blocks.AddFromDocument("DocBlock", BlockDocument, False)
        Dim i As vdFigures.vdInsert = Nothing
        If b IsNot Nothing Then
            ' AddBlockAndInsert moves the imported block to the end of the collection and places
            ' it with the layer, label and attributes given.
            i = AddBlockAndInsert(Document, b, InsertionPoint, Rotation, Scale, sLayer, Label, Attributes)
        End If
        Return i
    End Function

    ' Set the line type of a figure
    Private Shared Sub SetLineType(fig As vdFigure, lt As LineTypes, doc As vdDocument)
        ' Line types are resolved by name in the document, so the figure gets whatever entry of
        ' that name the document holds.
        Select Case lt
            Case LineTypes.SOLID
                fig.LineType = doc.Document.LineTypes.FindName("SOLID")
            Case LineTypes.DASHED
                fig.LineType = doc.Document.LineTypes.FindName("DASHED")
        End Select
    End Sub

#End Region


#End Region 'These routines are used to create blocks

#Region "Analyze blocks"
    Public Shared Function GetBlockAttributes(b As vdPrimaries.vdBlock) As List(Of vdAttribDef)
        Dim L As List(Of vdAttribDef) = New List(Of Professional.vdFigures.vdAttribDef)()
        ' Attribute definitions are recognised by their type name, compared without case, and
        ' returned in entity order. A block without any gives an empty list.
        For i = 0 To b.Entities.Count - 1
            Dim f = b.Entities(i)
            If f._TypeName.ToUpper() = "VDATTRIBDEF" Then
                Dim attrdef As vdAttribDef = f
                L.Add(attrdef)
            End If
        Next
        Return L
    End Function
#End Region 'Analyse BLocks


#Region "Render Block"

    ''' <summary>
    ''' TempDoc is cleared first, so it must be a scratch document. Width and Height set the size of
    ''' the returned bitmap in pixels, 800 by 800 by default.
    ''' </summary>
    Public Shared Function BlockToImage(myBlock As Professional.vdPrimaries.vdBlock, _
                                        TempDoc As Professional.vdObjects.vdDocument, _
                                        Optional Width As Integer = 800, Optional Height As Integer = 800) As Image
        ' Takes a block, and renders it to an image
        TempDoc.ClearAll()

        ' The white background is set on the active layout, which is the layout RenderToGraphics
        ' draws below.
        TempDoc.ActiveLayOut.BkColorEx = Color.White

        ' Add the block
        Dim Block As vdBlock
        ' A clone bound to TempDoc is rendered, so myBlock is never added to TempDoc itself.
        Block = myBlock.Clone(TempDoc)

        TempDoc.Blocks.AddItem(Block)

        ' Add the insert
        Dim Insert = New vdInsert

        Insert.SetUnRegisterDocument(TempDoc)
        Insert.setDocumentDefaults()

        ' Set the properties of the insert...
        Insert.Block = Block
        Insert.InsertionPoint = New gPoint(0, 0)

        ' The insert sits at the model origin with default scale and rotation, and is the only
        ' entity left after ClearAll.
        TempDoc.Model.Entities.AddItem(Insert)

        ' Select everything
        TempDoc.CommandAction.CmdSelect("ALL")

        Dim vdSelection As VectorDraw.Professional.vdCollections.vdSelection
        ' After CmdSelect, the selection just made is read back through the named
        ' previous-selection set. Its bounding box therefore covers everything in the model, which
        ' is only the new insert.
        vdSelection = TempDoc.Selections.FindName("VDRAW_PREVIOUS_SELSET")
        Dim BoundingBox As Box
        BoundingBox = vdSelection.GetBoundingBox()

        ' Render to a bitmap...
        Dim Image As Image = New Bitmap(Width, Height)
        ' The Graphics wraps the bitmap and is disposed after rendering, while the bitmap itself
        ' is returned and belongs to the caller.
        Dim Graphic As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Image)


        ' Move to the extents of the block
        TempDoc.ZoomExtents()

        ' Convert the boundingbox to viewport space...
        BoundingBox.TransformBy(TempDoc.ActiveLayOut.World2ViewMatrix)

        ' The box was measured in world coordinates before ZoomExtents and transformed with the
        ' view matrix after it, so it matches the zoomed view. RenderToGraphics then draws that
        ' region into the full bitmap size.
        TempDoc.ActiveLayOut.RenderToGraphics(Graphic, BoundingBox, Image.Width, Image.Height)
        Graphic.Dispose()

        Return Image
    End Function


#End Region 'render Block

#Region "Explode blocks"

    ''' <summary>
    ''' Each pass collects the model's inserts, removes them and adds their exploded figures back.
    ''' Inserts nested inside them surface as top-level entities and are handled by the next pass,
    ''' until a pass finds none.
    ''' </summary>
    Public Shared Sub ExplodeFullDepth(document As vdDocument)
        'Remove all inserts from the Drawing Model (recursively), exploding them at the same time
        Dim nLoop = 1
        Do
            Dim Inserts = document.Model.Entities.OfType(Of vdInsert)().ToList()
            If Inserts.Any() AndAlso nLoop <= 10 Then
                Inserts.ForEach(Sub(i) document.Model.Entities.RemoveItem(i))
                ' Exploded figures from all inserts of the pass are added in one call, after every
                ' insert of that pass has been removed.
                document.Model.Entities.AddItems(Inserts.SelectMany(Function(i) Explode(i).ToArray()).ToArray())
            Else
                Exit Do
            End If

        Loop
    End Sub
    ''' <summary>
    ''' Works on the caller's list in place, using the same pass structure as the document overload.
    ''' </summary>
    Public Shared Sub ExplodeFullDepth(figures As List(Of vdFigure))
        'Remove all inserts from the list of entities (recursively), exploding them at the same time
        Dim nLoop = 1
        Do
            Dim Inserts = figures.OfType(Of vdInsert)().ToList()
            If Inserts.Any() AndAlso nLoop <= 10 Then
                Inserts.ForEach(Sub(i) figures.Remove(i))
                ' Exploded figures are appended at the end of the list rather than at each
                ' insert's former position.
                figures.AddRange(Inserts.SelectMany(Function(i) Explode(i)))
            Else
                Exit Do
            End If

        Loop
    End Sub

    ''' <summary>
    ''' Turns a Nothing result from insert.Explode into an empty list, so callers can flatten
    ''' results without null checks. An insert that explodes to nothing is therefore just dropped by
    ''' the ExplodeFullDepth routines.
    ''' </summary>
    Public Shared Function Explode(insert As vdInsert) As List(Of vdFigure)
        Dim t = insert.Explode()
        If t Is Nothing Then Return New List(Of vdFigure)()
        Return t.Cast(Of vdFigure)().ToList()
    End Function

    'Remove all inserts from the list of entities (recursively), exploding them at the same time
    Public Shared Function ExplodeRecursively(list As List(Of vdFigure)) As List(Of vdFigure)
        ' The input is copied, so the caller's list keeps its contents and the flattened figures
        ' come back in a new list.
        Dim l As List(Of vdFigure) = New List(Of vdFigure)
        l.AddRange(list)
        Dim vdInserts As List(Of vdInsert) = New List(Of vdInsert)
        ' ListContainsInserts refills vdInserts through ByRef on each test, so every pass handles
        ' exactly the inserts present in the current list, including ones produced by the previous
        ' pass.
        Do While ListContainsInserts(l, vdInserts)
            For Each vdInsert As vdInsert In vdInserts
                ' Remove vdInsert from list, and add its explosions
                l.Remove(vdInsert)
                Dim e = vdInsert.Explode()
                ' A Nothing explosion leaves the insert removed with nothing added in its place.
                If e IsNot Nothing Then
                    For Each f As vdFigure In e
                        l.Add(f)
                    Next
                End If
            Next
        Loop
        Return l
    End Function

    ''' <summary>
    ''' Returns whether l holds any inserts and hands them back through the ByRef list, which is
    ''' replaced rather than appended to.
    ''' </summary>
    Private Shared Function ListContainsInserts(l As List(Of vdFigure), ByRef vdInserts As List(Of vdInsert)) As Boolean
        vdInserts = New List(Of Professional.vdFigures.vdInsert)
        For Each e In l
            Dim vdInsert As vdInsert = TryCast(e, vdInsert)
            If vdInsert IsNot Nothing Then
                vdInserts.Add(vdInsert)
            End If
        Next
        Return vdInserts.Count > 0
    End Function

    Private Shared Function DocumentContainsInserts(d As vdDocument, ByRef vdInserts As List(Of vdInsert)) As Boolean
        vdInserts = New List(Of Professional.vdFigures.vdInsert)
        For Each e As vdFigure In d.Model.Entities
            Dim vdInsert As vdInsert = TryCast(e, vdInsert)
            If vdInsert IsNot Nothing Then
                vdInserts.Add(vdInsert)
            End If
        Next
        Return vdInserts.Count > 0
    End Function


#End Region  'explode blocks


#Region "Breadboard blocks"

    ''' <summary>
    ''' Sums the widths of columns 0 through nColumn to give the x offset of that column's right
    ''' edge from the table's left side. Example: widths {10, 20, 15} with nColumn 1 give 30.
    ''' nColumn must be a valid index into aColumnWidths.
    ''' </summary>
    Private Shared Function GetTableColumnX(nColumn As Integer, aColumnWidths() As Double) As Double
        ' Get the x coordinate of the right-hand corner of the column concerned
        Dim xPos As Double

        For j = 0 To nColumn
            xPos += aColumnWidths(j)
        Next

        Return xPos

    End Function

    ''' <summary>
    ''' Returns the first vdFigure.Point in the block with the given Label
    ''' </summary>
    ''' <param name="block"></param>
    ''' <param name="Label"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetVdPointFromBlock(block As vdPrimaries.vdBlock, Label As String) As vdFigures.vdPoint

        ' The loop stops at the first entity whose label matches. If that entity is not a vdPoint,
        ' Nothing is returned even when a later vdPoint carries the same label.
        For Each e As vdFigure In block.Entities
            If e.Label.ToString() = Label.ToString() Then
                Return TryCast(e, vdFigures.vdPoint)
            End If
        Next
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns a gPoint on the location of the first vdPoint in the block that has the Label provided (Points in the block need a label set)
    ''' </summary>
    ''' <param name="block"></param>
    ''' <param name="Label"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPointFromBlock(block As vdPrimaries.vdBlock, Label As String) As gPoint

        ' Unlike GetVdPointFromBlock, matching entities that are not points are skipped and the
        ' search goes on; Nothing means no labelled point was found.
        For Each e As vdFigure In block.Entities
            If e.Label.ToString() = Label.ToString() Then
                Dim f = TryCast(e, vdFigures.vdPoint)
                If f IsNot Nothing Then Return f.InsertionPoint
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Rows grow downward from p0. x is p0.x plus the widths of the columns left of nColumn, and y
    ''' is p0.y minus (nRow + 1) row heights. Example: p0 (0,0), widths {10, 20}, row height 5, row
    ''' 1 and column 1 give (10, -10).
    ''' </summary>
    Private Shared Function GetCellBottomLeftPoint(p0 As gPoint, nRow As Integer, nColumn As Integer, _
                        aColumnWidths() As Double, nRowHeight As Double) As gPoint
        'Returns the bottom left point of a cell

        Dim xPos As Double, yPos As Double

        '-- Get x and y coordinates of column and row

        For j = 0 To nColumn - 1
            xPos = xPos + aColumnWidths(j)
        Next j

        xPos = xPos + p0.x

        For i = 0 To nRow
            yPos = yPos - nRowHeight
        Next i

        yPos = yPos + p0.y

        'm*** Put into a point
        Dim myPoint2 As New gPoint(xPos, yPos)
        Return myPoint2
    End Function

    ''' <summary>
    ''' Builds a new block holding a grid table, with GridArray indexed (column, row). It draws an
    ''' optional caption row, highlighted cells, the border, row and column lines, then one text per
    ''' cell; the figures are bound to Doc, but the block is not added to Doc.Blocks.
    ''' </summary>
    Public Shared Function GetTableBlock(
                                        Doc As vdDocument,
                                        sCaption As String,
                                        GridArray(,) As String,
                                        aColumnWidths() As Double,
                                        ByVal aColumnOffsets() As Double,
                                        nRowHeight As Double,
                                        ByVal nTextHeight As Double,
                                        Optional ByVal aColumnTextStyles() As String = Nothing,
                                        Optional aColumnJustify() As Constants.Justify = Nothing,
                                        Optional lDrawHorLines As Boolean = True,
                                        Optional lDrawVerLines As Boolean = True,
                                        Optional lDrawBorder As Boolean = True,
                                        Optional lFillBorder As Boolean = False,
                                        Optional nFillColor As Short = 2,
                                        Optional BlockName As String = "Table",
                                        Optional HighlightedCells As List(Of TableCell) = Nothing) _
                                        As vdPrimaries.vdBlock


        ' Fill colours outside 0 to 255 fall back to index 2, so -1 and 300 both become 2.
        If nFillColor < 0 Or nFillColor > 255 Then nFillColor = 2

        ' A missing grid returns Nothing before any block is created.
        If GridArray Is Nothing Then Return Nothing

        Dim Block As vdPrimaries.vdBlock = New vdPrimaries.vdBlock()
        ' A GUID suffix makes each generated block name unique, so several tables built with the
        ' same BlockName can coexist in one document.
        Block.Name = BlockName & "_" & Guid.NewGuid().ToString()

        ' A text height of 0 means half the row height, e.g. 2.5 for rows of 5.
        nTextHeight = IIf(nTextHeight = 0, nRowHeight / 2, nTextHeight)

        '-------- Set defaults for column justification and text style if necessary

        If aColumnTextStyles Is Nothing Then
            ' The default arrays are sized from aColumnWidths, which must therefore cover every
            ' column of GridArray. Missing styles become blank, justification becomes Center and
            ' offsets become half the text height.
            ReDim aColumnTextStyles(UBound(aColumnWidths))
            For i = 0 To UBound(aColumnTextStyles)
                aColumnTextStyles(i) = ""
            Next
        End If

        If aColumnJustify Is Nothing Then
            ReDim aColumnJustify(UBound(aColumnWidths))
            For i = 0 To UBound(aColumnJustify)
                aColumnJustify(i) = Justify.Center
            Next
        End If

        If aColumnOffsets Is Nothing Then
            ReDim aColumnOffsets(UBound(aColumnWidths))
            For i = 0 To UBound(aColumnOffsets)
                aColumnOffsets(i) = nTextHeight / 2
            Next
        End If


        ' Find the length and height of the table
        Dim nTableWidth As Double
        For i = 0 To UBound(aColumnWidths)
            nTableWidth += aColumnWidths(i)
        Next

        Dim nTableHeight As Double
        ' The row count comes from GridArray's second dimension. A grid dimensioned (2, 3) has 4
        ' rows, so with a row height of 5 the table is 20 high.
        nTableHeight = (UBound(GridArray, 2) + 1) * nRowHeight

        '--- 1a. Create a centreline at insert point
        ' This can be anywhere in space, because it will be deterined when it is inserted 
        ' The bottom left corner of the table is always at (0,0)
        Dim p0 = New gPoint(0, 0) 'Actually drawing on the XY Plane (Vectordraw is Z-up)

        ' With a caption, p0 moves one row down and the caption takes the row above it. It is
        ' centred across the table width, half a row above p0, and framed by a rectangle when
        ' borders are drawn.
        If sCaption <> "" Then
            p0 = p0.Polar(-System.Math.PI / 2, nRowHeight) 'Go one extra row down for the caption
            Dim pCaption = p0.Polar(0, nTableWidth / 2) ' Caption is centred on the table
            pCaption = pCaption.Polar(System.Math.PI / 2, nRowHeight / 2) ' Caption should be in the centre of the row

            AddTextToBlock(Doc, Block, sCaption, pCaption, nTextHeight, 0, PenColors.ByLayer, CType(6, VdConstHorJust), CType(100, VdConstVerJust), "")

            ' Draw a rectangle around the caption
            If lDrawBorder Then
                AddRectToBlock(Doc, Block, PenColors.ByLayer, p0, nTableWidth, nRowHeight, hatch:=-1, LineType:=LineTypes.SOLID)
            End If

        End If

        '1b. Find the corners of the table

        Dim p1 As gPoint = p0.Polar(0, nTableWidth)
        ' p0 is the table body's top-left corner, p1 top-right, p2 bottom-right and p3
        ' bottom-left; Polar at -PI/2 steps downward.
        Dim p2 As gPoint = p1.Polar(-System.Math.PI / 2, nTableHeight)
        Dim p3 As gPoint = p0.Polar(-System.Math.PI / 2, nTableHeight)

        '2a. Highlight cells
        If HighlightedCells IsNot Nothing Then
            For Each cell In HighlightedCells
                ' Highlighted cells are added before the border, lines and text, so they come
                ' earlier in the block's entity list. Each rectangle spans exactly one cell, and
                ' cell.Column must index aColumnWidths.
                Dim p = GetCellBottomLeftPoint(p0, cell.Row, cell.Column, aColumnWidths, nRowHeight)
                AddRectToBlock(Doc, Block, PenColors.Grey, p, aColumnWidths(cell.Column), nRowHeight, hatch:=0, LineType:=LineTypes.SOLID)
            Next
        End If
        '2. Create a box to fit round it
        Dim Pl As vdFigures.vdPolyline

        If lDrawBorder = True Then
            ' The border is a closed polyline through p0, p1, p2 and p3. With lFillBorder its
            ' hatch fill uses nFillColor as a colour index, and the Update call that follows
            ' applies the new hatch.
            Pl = AddPlineToBlock(Doc, Block, PenColors.ByLayer, VdConstPlineFlag.PlFlagCLOSE, 0.0,
                                     p0, p1,
                                     p2, p3)
            If lFillBorder Then
                Pl.HatchProperties = New vdObjects.vdHatchProperties()
                Pl.HatchProperties.FillMode = CType(12, VdConstFill)
                Pl.HatchProperties.FillColor.ColorIndex = nFillColor
            End If
            Pl.Update()
        End If
        '3. Draw the horizonal lines
        If lDrawHorLines = True Then
            ' Only interior row separators are drawn here, since the border supplies the top and
            ' bottom edges. The first lies one row below p0, and there is one fewer than the row
            ' count: 4 rows of height h give lines at -h, -2h and -3h.
            Dim p01 As gPoint = p0.Polar(-System.Math.PI / 2, nRowHeight)
            Dim p11 As gPoint = p1.Polar(-System.Math.PI / 2, nRowHeight)

            For nrow = 0 To (UBound(GridArray, 2) - 1)
                AddPlineToBlock(Doc, Block,
                                   PenColors.ByLayer, VdConstPlineFlag.PlFlagOPEN, 0.0,
                                   p01, p11)
                p01 = p01.Polar(-System.Math.PI / 2, nRowHeight)
                p11 = p11.Polar(-System.Math.PI / 2, nRowHeight)
            Next nrow
        End If

        '4. Draw the vertical lines
        If lDrawVerLines = True Then
            For ncolumn As Integer = 0 To UBound(GridArray)
                ' Each column gets a line at its right edge from top to bottom, and the last one
                ' lies on the border's right side. The table's left edge comes only from the
                ' border.
                Dim p0g = p0.Polar(0, GetTableColumnX(ncolumn, aColumnWidths))
                Dim p11 = p3.Polar(0, GetTableColumnX(ncolumn, aColumnWidths))

                AddPlineToBlock(Doc, Block,
                                  PenColors.ByLayer, VdConstPlineFlag.PlFlagOPEN, 0.0,
                                  p0g, p11)
            Next
        End If

        For nrow As Integer = 0 To UBound(GridArray, 2)
            For ncolumn As Integer = 0 To UBound(GridArray)
                ' Each cell's text anchor starts from that cell's bottom-left corner.
                Dim PT = GetCellBottomLeftPoint(p0, nrow, ncolumn, aColumnWidths, nRowHeight)

                Dim nOffsetX As Double = 0
                ' The horizontal anchor follows the column's justification: Left uses the column
                ' offset, Right uses the width minus the offset, and Center uses half the width.
                ' With width 20 and offset 1.5 these give 1.5, 18.5 and 10.
                Select Case aColumnJustify(ncolumn)
                    Case Justify.Left
                        nOffsetX = aColumnOffsets(ncolumn)
                    Case Justify.Right
                        nOffsetX = aColumnWidths(ncolumn) - aColumnOffsets(ncolumn)
                    Case Justify.Center
                        nOffsetX = aColumnWidths(ncolumn) / 2
                End Select
                Dim pCell = PT.Polar(0, nOffsetX)

                ' Position at the vertical middlepoint
                nOffsetX = (nRowHeight - nTextHeight) / 2
                ' The anchor is raised by half the row height left over after the text height,
                ' e.g. rows of 5 and text of 2.5 raise it by 1.25.
                Dim pText = pCell.Polar(System.Math.PI / 2, nOffsetX)

                ' Draw the text...
                Dim Text As vdFigures.vdText
                ' Each column's Justify value serves as the horizontal justification. No layer
                ' name is passed, so the text stays on the current active layer.
                Text = AddTextToBlock(Doc, Block, GridArray(ncolumn, nrow),
                                      pText, nTextHeight, 0, PenColors.ByLayer,
                                      aColumnJustify(ncolumn), CType(24, VdConstVerJust))


                ' A named style is applied only when the document has it; otherwise the text keeps
                ' its default style.
                If aColumnTextStyles(ncolumn) <> "" Then
                    Dim TextStyle = Doc.TextStyles.FindName(aColumnTextStyles(ncolumn))
                    If TextStyle IsNot Nothing Then Text.Style = TextStyle
                End If
            Next ncolumn
        Next nrow


        ' The caller must register the returned block in a document, for instance through
        ' AddBlockAndInsert.
        Return Block
    End Function

#End Region 'Breadbiard Blocks

#Region "Render Test"
    ''' <summary>
    ''' Clears TempDoc, inserts v at the origin of its model and saves the document to PDFFilename.
    ''' When LaunchPDFViewer is True, the file is then opened with the system's associated program.
    ''' </summary>
    Public Shared Sub BlockToPDF(TempDoc As Professional.vdObjects.vdDocument, v As vdPrimaries.vdBlock, Optional PDFFilename As String = "", Optional LaunchPDFViewer As Boolean = True)
        ' Render in a new viewport, and save to PDF

        TempDoc.ClearAll()
        ' EnsureDefaults runs right after ClearAll, before the insert reads the document's
        ' defaults.
        TempDoc.EnsureDefaults()

        ' Add the block
        TempDoc.Blocks.AddItem(v)

        ' Add the insert

        Dim Insert = New vdInsert
        ' v itself is registered in TempDoc, unlike BlockToImage, which renders a clone.
        Insert.SetUnRegisterDocument(TempDoc)
        Insert.setDocumentDefaults()

        ' Set the properties of the insert...
        Insert.Block = v
        Insert.InsertionPoint = New gPoint(0, 0)
        TempDoc.Model.Entities.AddItem(Insert)

        If PDFFilename = "" Then
            ' Without a file name, the output goes to temp.pdf in the user's temp folder.
            PDFFilename = IO.Path.Combine(IO.Path.GetTempPath(), "temp.pdf")
        End If
        TempDoc.SaveAs(PDFFilename)
        If LaunchPDFViewer Then
            ' Process.Start hands the path to the shell, which opens it with the program
            ' associated with the file type.
            Process.Start(PDFFilename)
        End If
    End Sub

#End Region ' Render Tests

#Region "Draw Test"
    ' Returns a test block
    Public Shared Function AddTestBlock(doc As vdDocument) As vdPrimaries.vdBlock
        ' The figures are bound to doc and given defaults directly rather than through AddToBlock,
        ' then coloured with explicit vdColor values.
        Dim c1 As vdFigures.vdCircle = New vdFigures.vdCircle
        c1.SetUnRegisterDocument(doc)
        c1.setDocumentDefaults()
        c1.Radius = 5
        c1.Center = New gPoint(0, 0)
        c1.PenWidth = 2
        c1.PenColor = New vdColor(Color.Red)
        Dim l1 As vdFigures.vdLine = New vdFigures.vdLine(New gPoint(0, 0), New gPoint(50, 50))
        l1.SetUnRegisterDocument(doc)
        l1.setDocumentDefaults()
        l1.PenColor = New vdColor(Color.Blue)

        Dim TestBlock As vdPrimaries.vdBlock = New vdPrimaries.vdBlock
        TestBlock.Name = "TestBlock"
        TestBlock.SetUnRegisterDocument(doc)
        TestBlock.setDocumentDefaults()

        TestBlock.Entities.AddItem(l1)
        TestBlock.Entities.AddItem(c1)

        ' Unlike GetTestBlock1, GetTestBlock2 and GetTestLegendBlock, this builder registers its
        ' block in doc.Blocks.
        doc.Blocks.AddItem(TestBlock)

        Return TestBlock
    End Function

    Private Shared Function GetTestBlock1(doc As vdDocument) As vdPrimaries.vdBlock
        Dim b = New vdPrimaries.vdBlock
        ' Built with the shared helpers, which bind each line to doc; the block is named
        ' afterwards but not added to doc.Blocks.
        AddLineToBlock(doc, b, PenColors.Red, 0, New gPoint(2, 3), New gPoint(5, 4), LineTypes.SOLID)
        AddLineToBlock(doc, b, PenColors.Red, 0, New gPoint(9, 2), New gPoint(8, 6), LineTypes.SOLID)
        b.Name = "Block1"
        Return b
    End Function
    Private Shared Function GetTestBlock2(doc As vdDocument) As vdPrimaries.vdBlock
        Dim b = New vdPrimaries.vdBlock
        ' An empty HatchPattern leaves the radius-2 circle unfilled.
        AddCircleToBlock(doc, b, PenColors.Cyan, 0, New gPoint(0, 0), 2, "")
        b.Name = "Block2"
        Return b
    End Function

    Public Shared Function GetTestLegendBlock(doc As vdDocument) As vdPrimaries.vdBlock
        Dim b = New vdPrimaries.vdBlock
        ' Four blue lines form a 5 by 10 outline, and two green lines run half a unit outside its
        ' bottom and top edges.
        AddLineToBlock(doc, b, PenColors.Blue, 0, New gPoint(0, 0), New gPoint(5, 0), LineTypes.SOLID)
        AddLineToBlock(doc, b, PenColors.Blue, 0, New gPoint(5, 0), New gPoint(5, 10), LineTypes.SOLID)
        AddLineToBlock(doc, b, PenColors.Blue, 0, New gPoint(5, 10), New gPoint(0, 10), LineTypes.SOLID)
        AddLineToBlock(doc, b, PenColors.Blue, 0, New gPoint(0, 10), New gPoint(0, 0), LineTypes.SOLID)
        AddLineToBlock(doc, b, PenColors.Green, 0, New gPoint(-0.5, -0.5), New gPoint(5.5, -0.5), LineTypes.SOLID)
        AddLineToBlock(doc, b, PenColors.Green, 0, New gPoint(-0.5, 10.5), New gPoint(5.5, 10.5), LineTypes.SOLID)
        AddTextToBlock(doc, b, "Υπόμνημα", New gPoint(0.5, 9), 0.6)
        ' The heading text and a radius-2 circle centred at (2.5, 5) sit inside the outline, which
        ' spans x 0 to 5.
        AddCircleToBlock(doc, b, PenColors.Red, 0, New gPoint(2.5, 5), 2, "")
        b.Name = "Legend"
        Return b
    End Function


    Public Shared Function GetTestDocument(WithDefaults As Boolean) As vdDocument
        Return Nothing
    End Function


#End Region ' Draw test

End Class

End Namespace
