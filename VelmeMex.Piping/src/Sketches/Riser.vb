' Draws a riser diagram of a project's piping into a drawing document. Floor elevation lines are
' drawn first, then the hydronic tree is walked from its root nodes. Each element that passes the
' subclass's type filter gets its own sketch, and each floor's insertion x moves right as sketches
' are placed. An element outside the filter that is reached through a riser-column route shares
' one column sketch, and subclasses supply the filter, the sketches, the connectors and two legend
' lists. The constructor adds the layers; DrawRiserDiagram clears all state, draws the tree, then
' stacks the legends at the top right.
Imports System.Math
Imports VectorDraw.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.TSystem
Imports VelmeMex.Graphs
Imports VelmeMex.Localization
Imports VelmeMex.Piping.Elements

Namespace Sketches
Public MustInherit Class Riser

    Protected _Project As IProjectWithPiping
    Protected Document As Document

    Dim _Language As String

    Protected _Strings As LocalizedStrings
    ''' <summary>
    ''' Per floor, A is the next insertion point for that floor's sketches, and its x grows as
    ''' sketches and column sketches are placed. B is the right end of the floor line, raised by the
    ''' label height. Both are rebuilt on every DrawRiserDiagram call.
    ''' </summary>
    Public _FloorPoints As Dictionary(Of Floor, Tuple(Of gPoint, gPoint))
    ''' <summary>
    ''' Maps each drawn element to its sketch. An unfiltered element on a riser column maps to the
    ''' column's sketch, so later lookups of a leading element always find something to connect to.
    ''' </summary>
    Public _ElementSketches As New Dictionary(Of Element, IRiserSketch)
    ''' <summary>
    ''' Collects, per floor, the filtered elements in the order they were drawn.
    ''' </summary>
    Private _FloorElements As New Dictionary(Of Floor, List(Of Element))
    ''' <summary>
    ''' One sketch per riser column, created the first time a node reached through that column is
    ''' visited.
    ''' </summary>
    Public _ColumnSketches As New Dictionary(Of RiserColumn, RiserColumnSketch)
    ''' <summary>
    ''' DHWBoiler subnodes set aside during the walk; their subtrees are drawn after all root nodes.
    ''' </summary>
    Private _DHWBoilerDrawLastNodes As New List(Of TreeNode(Of HydronicTree.NodeData))

    ''' <summary>
    ''' Types that get their own sketch. Nothing or an empty array lets every element through (see
    ''' IsObjectInTypesFilter).
    ''' </summary>
    Protected MustOverride ReadOnly Property ElementsFilter As Type()
    ''' <summary>
    ''' May return Nothing; DrawNode_Recursively then returns without drawing the node or any of its
    ''' subnodes.
    ''' </summary>
    Protected MustOverride Function GetElementSketch(e As Element) As IRiserSketch
    Protected MustOverride Function ConnectSketches(skFather As IRiserSketch, skChild As IRiserSketch, leadingPR As PipeRoute) As List(Of vdFigure)
    ''' <summary>
    ''' Joins an element sketch to a column sketch. The column-side call in DrawNode_Recursively
    ''' passes Nothing for leadingPR.
    ''' </summary>
    Protected MustOverride Function ConnectSketches(sk1 As IRiserSketch, colSk As RiserColumnSketch,
                                                    Optional leadingPR As PipeRoute = Nothing) As List(Of vdFigure)
    Protected MustOverride Function AddListOfDomainSpecificItems(document As Document, pIns As gPoint) As vdFigures.vdInsert
    ''' <summary>
    ''' DrawRiserDiagram reads the bounding box of this result to stack the next legend, so it must
    ''' return an insert whenever the pipe-route legend is enabled.
    ''' </summary>
    Protected MustOverride Function AddListOfPipeRoutes(document As Document, pIns As gPoint) As vdFigures.vdInsert


    ''' <summary>
    ''' Example: language "en" loads strings from "Heating\RiserDraw_en". Layers are added before
    ''' any drawing, so sketches can refer to them by name.
    ''' </summary>
    Public Sub New(Document As Document, Project As IProjectWithPiping, language As String)
        _Project = Project
        _Language = language
        _Strings = New LocalizedStrings($"Heating\RiserDraw_{language}")
        Me.Document = Document
        SetRiserDocumentPropertiesAndLayers()
    End Sub

    ''' <summary>
    ''' Adds every layer the riser figures use. Some colours come from RiserSettings and others are
    ''' fixed colour indices; line types are looked up by name in the document.
    ''' </summary>
    Public Sub SetRiserDocumentPropertiesAndLayers()


        Dim doc As vdObjects.vdDocument = Document.vdDoc
        Dim layer As vdLayer

        layer = doc.Layers.Add("SOMATA")
        layer.PenColor.SystemColor = _Project.RiserSettings.Layer_Somata_Color
        layer = doc.Layers.Add("VANES")
        layer.PenColor.SystemColor = _Project.RiserSettings.Layer_Valves_Color
        layer = doc.Layers.Add("EPIPEDA")
        layer.PenColor.SystemColor = _Project.RiserSettings.Layer_Epipeda_Color

        layer = doc.Layers.Add("DHW")
        layer.PenColor.SystemColor = _Project.RiserSettings.Layer_Supply_Line_Color
        layer.LineType = doc.LineTypes.FindName("HIDDEN2")
        layer.LineWeight = VdConstLineWeight.vdLw50

        layer = doc.Layers.Add("DCW")
        layer.PenColor.ColorIndex = 140
        layer.LineType = doc.LineTypes.FindName("CONTINUOUS")
        layer.LineWeight = VdConstLineWeight.vdLw50

        layer = doc.Layers.Add("H_SUPPLY")
        layer.PenColor.SystemColor = _Project.RiserSettings.Layer_Supply_Line_Color
        layer.LineType = doc.LineTypes.FindName("CONTINUOUS")
        layer.LineWeight = VdConstLineWeight.vdLw00
        layer = doc.Layers.Add("H_RETURN")
        layer.PenColor.SystemColor = _Project.RiserSettings.Layer_Return_Line_Color
        layer.LineType = doc.LineTypes.FindName("HIDDEN2")
        layer.LineWeight = VdConstLineWeight.vdLw00
        layer = doc.Layers.Add("SC_SUPPLY")
        layer.PenColor.ColorIndex = 10
        layer.LineType = doc.LineTypes.FindName("CENTER2")
        layer.LineWeight = VdConstLineWeight.vdLw50
        layer = doc.Layers.Add("SC_RETURN")
        layer.PenColor.ColorIndex = 140
        layer.LineType = doc.LineTypes.FindName("PHANTOM2")
        layer.LineWeight = VdConstLineWeight.vdLw50
        layer = doc.Layers.Add("ELECTRICAL")
        layer.PenColor.ColorIndex = 40
        layer.LineType = doc.LineTypes.FindName("DOT")
        layer.LineWeight = VdConstLineWeight.vdLw30
        layer = doc.Layers.Add("DIMENSIONS")
        layer.PenColor.ColorIndex = 82
        layer.LineType = doc.LineTypes.FindName("CONTINUOUS")
        layer.LineWeight = VdConstLineWeight.vdLwByDefault

        layer = doc.Layers.Add("TEXT")
        layer.PenColor.SystemColor = _Project.RiserSettings.Layer_Text_Color
        ' A black text colour is switched to the foreground colour so labels stay visible whatever
        ' the background.
        If vdUtil.Colors.IsBlack(layer.PenColor.SystemColor) Then
            layer.PenColor.IsForGround = True
        End If
        layer = doc.Layers.Add("FORM")
        layer.PenColor.SystemColor = Color.White
        layer = doc.Layers.Add("NODES")
        layer.PenColor.SystemColor = Color.Green
        layer = doc.Layers.Add("UNVISIBLE")
        layer.PenColor.SystemColor = Color.Green
        ' Freezing hides everything placed on this layer.
        layer.Frozen = True

        doc = Nothing
    End Sub


    ''' <summary>
    ''' Sequence: clear entities, draw optional border and form, draw floor lines, draw root nodes
    ''' for the active fluid, drain deferred boiler nodes, draw stray roots, then place the enabled
    ''' legends. Redraw stays off until the end.
    ''' </summary>
    Public Sub DrawRiserDiagram()
        Dim PageWidth As Double, PageHeight As Double


        Document.DisableRedraw = True
        Document.ClearEntities(True)
        Document.vdDoc.PenCapsSquare = True

        PageWidth = _Project.RiserSettings.PageWidth
        PageHeight = _Project.RiserSettings.PageHeight
        ' PageWidth and PageHeight are passed ByRef. For any standard paper size they are
        ' overwritten with the form's bounding size, which then drives the floor-line end and the
        ' legend positions.
        If _Project.RiserSettings.AddPageBorder Then
            Document.vdDoc.ActiveLayer = Document.vdDoc.Layers.FindName("0")
            AddFormAndLegend(PageWidth, PageHeight)
        End If

        Dim p0 = New gPoint(0, 0)

        Dim ploc As gPoint, ploc2 As gPoint
        ' Floor lines run from x = 25 to 200 short of the page width, with the lowest floor at
        ' Y_First_Level.
        ploc = New gPoint(25, _Project.RiserSettings.Y_First_Level)
        ploc2 = New gPoint(PageWidth - 200, _Project.RiserSettings.Y_First_Level)


        _FloorPoints = AddFloorElevationLines(ploc, ploc2)
        _ElementSketches.Clear()
        _FloorElements.Clear()
        _ColumnSketches.Clear()
        _DHWBoilerDrawLastNodes.Clear()
        ' Every floor gets an empty list, so the Add in DrawNode_Recursively finds its key for any
        ' element whose floor is in Building.Floors.
        For Each f In _Project.Building.Floors
            _FloorElements.Add(f, New List(Of Element))
        Next

        ' Root nodes with no subnodes are kept aside and drawn after all branched roots.
        Dim strayNodes As List(Of TreeNode(Of HydronicTree.NodeData)) = New List(Of TreeNode(Of HydronicTree.NodeData))

        Debug.Print("")
        Debug.Print("===============================================")
        Debug.Print("Piping.Sketches.Riser.DrawRiserDiagram()  started")

        ' HeatingDesign (application id 22) draws only the heating roots; other programs draw only
        ' the DHW roots.
        Dim FluidState As PipeRunningFluid = If(
            Applications.Application.Current.Id <> 22,
            PipeRunningFluid.DHW,
            PipeRunningFluid.PressuredHotWater)
        For Each node In _Project.HydronicTree.RootNodes
            If node.Payload.PipeFluid <> FluidState Then
                Continue For
            End If

            If node.SubNodes.Count = 0 Then
                strayNodes.Add(node)
            Else
                DrawNode_Recursively(node)
            End If
        Next

        ' An index loop is used instead of For Each because drawing a deferred node can append
        ' further DHWBoiler nodes to this list. The growing Count picks them up, and no enumerator
        ' is invalidated.
        Dim dhwIndex As Integer = 0
        Do While dhwIndex < _DHWBoilerDrawLastNodes.Count
            DrawNode_Recursively(_DHWBoilerDrawLastNodes(dhwIndex))
            dhwIndex += 1
        Loop

        Debug.Print(" ------------ StrayNodes ----------- ")
        For Each node In strayNodes
            DrawNode_Recursively(node)
        Next

        Debug.Print("Piping.Sketches.Riser.DrawRiserDiagram()  ended")
        Debug.Print("===============================================")


        ' Example: in Greek the block is "_legend_pipe_insulation"; in any other language it is
        ' "_legend_pipe_insulation_en".
        Dim surfix As String = If(
            Applications.Application.Current.Language.ToUpper() = "GREEK", "", "_en")
        ' Two legend columns start 15 below the top edge, at 300 and 100 left of the right edge.
        ' Each placed block moves its column's y to 5 below the block's bottom.
        Dim insertionPointLegendL = New gPoint(PageWidth - 300, PageHeight - 15)
        Dim insertionPointLegendR = New gPoint(PageWidth - 100, PageHeight - 15)
        Dim lastInsert As vdFigures.vdInsert = Nothing
        ' The pipe-route list moves both columns down, so the right-hand legends also start below
        ' it.
        If _Project.RiserSettings.LegendWithPipeRoutesList Then
            lastInsert = AddListOfPipeRoutes(Document, insertionPointLegendL)
            insertionPointLegendL.y = lastInsert.BoundingBox.Bottom - 5
            insertionPointLegendR.y = lastInsert.BoundingBox.Bottom - 5
        End If
        If _Project.RiserSettings.LegendWithPipeInsulation Then
            Dim bl As vdBlock = Document.LoadBlock(BlockFullPath($"_legend_pipe_insulation{surfix}"), "")
            ' A block file that fails to load is skipped, and the column position is left
            ' unchanged.
            If bl IsNot Nothing Then
                lastInsert = Document.CreateVDInsert(
                    True, bl, insertionPointLegendL, "TEXT", 0, 1, 1, 1, Nothing)
                insertionPointLegendL.y = lastInsert.BoundingBox.Bottom - 5
            End If
        End If

        If _Project.RiserSettings.LegendWithDeviceList Then
            ' The device list goes in the left column; nothing is stacked after it there, so its
            ' height is not tracked.
            lastInsert = AddListOfDomainSpecificItems(Document, insertionPointLegendL)
        End If


        If _Project.RiserSettings.LegendWithLineTypes Then
            Dim bl As vdBlock = Document.LoadBlock(BlockFullPath($"_legend_thermocad_riser_lines{surfix}"), "")
            If bl IsNot Nothing Then
                lastInsert = Document.CreateVDInsert(True, bl, insertionPointLegendR, "TEXT", 0, 1, 1, 1, Nothing)
                insertionPointLegendR.y = lastInsert.BoundingBox.Bottom - 5
            End If
        End If
        If _Project.RiserSettings.LegendWithSymbols Then
            Dim bl As vdBlock = Document.LoadBlock(BlockFullPath($"_legend_thermocad_riser_symbols{surfix}"), "")
            If bl IsNot Nothing Then
                lastInsert = Document.CreateVDInsert(True, bl, insertionPointLegendR, "TEXT", 0, 1, 1, 1, Nothing)
            End If
        End If
        Document.DisableRedraw = False
        Document.Redraw(True)
    End Sub

    ''' <summary>
    ''' Example: "_legend_x" becomes "_legend_x.dwg", while "A.DWG" is kept as is because the check
    ''' ignores case. The name is then resolved under Blocks\Common by the application.
    ''' </summary>
    Private Function BlockFullPath(filename As String) As String
        Dim blkp = filename
        If Not blkp.ToLowerInvariant().EndsWith(".dwg") Then blkp += ".dwg"
        blkp = Applications.Application.Current.GetFile($"Blocks\Common\{blkp}")
        Return blkp
    End Function

    ''' <summary>
    ''' Depth-first, with a parent drawn before its subnodes. This keeps a parent's sketch in
    ''' _ElementSketches before any child looks it up for a connection.
    ''' </summary>
    Private Sub DrawNode_Recursively(node As TreeNode(Of HydronicTree.NodeData))
        Dim element = node.Payload.Element

        If IsObjectInTypesFilter(element, ElementsFilter) Then

            Dim sketch = GetElementSketch(element)
            If sketch Is Nothing Then Return
            Debug.Print($"Piping.Sketches.Riser.DrawNode_Recursively({element?.Name} )")

            ' A sketch starts at the current insertion point of its own floor.
            Dim pstart As gPoint = _FloorPoints(element.Floor).A
            Dim leadingPR As PipeRoute = Nothing
            Dim leadingSketch As IRiserSketch = Nothing

            ' With ignoreColumns False, the walk also stops at the first riser-column route and
            ' returns the node above it even when that node is unfiltered. Such a parent is
            ' dropped here but leadingPR keeps the column route, so the branch further down can
            ' attach the sketch to the column.
            Dim parent = GetFilteredParent(node, False, leadingPR)
            If parent IsNot Nothing AndAlso Not IsObjectInTypesFilter(parent.Payload.Element, ElementsFilter) _
                Then
                parent = Nothing
            End If
            If parent IsNot Nothing Then
                leadingSketch = _ElementSketches(parent.Payload.Element)
            End If

            ' When the parent sits on another floor, the child takes that floor's x instead. This
            ' places it to the right of whatever is already drawn at the parent's level.
            If leadingSketch IsNot Nothing Then
                If leadingSketch.Element.Floor IsNot element.Floor Then
                    pstart.x = _FloorPoints(leadingSketch.Element.Floor).A.x
                End If
            End If
            Dim mat As Matrix = New Matrix()
            mat.TranslateMatrix(pstart)
            sketch.TransformBy(mat)
            Document.AddGroup(sketch.Sketch)
            Debug.Print($" AddGroup({element.Name}) at pstart=({pstart.x:N0}, {pstart.y:N0})")
            ' The new x is written back through pstart, and into the parent floor's point when
            ' floors differ. Later sketches on either floor therefore start DX_Bet_FCU to the
            ' right of this one.
            pstart.x = sketch.BoundingBox.Right + _Project.RiserSettings.DX_Bet_FCU

            If leadingSketch IsNot Nothing Then
                If leadingSketch.Element.Floor IsNot element.Floor Then
                    _FloorPoints(leadingSketch.Element.Floor).A.x = pstart.x
                End If
            End If
            ' An element already mapped keeps its first sketch.
            If Not _ElementSketches.ContainsKey(element) Then _ElementSketches.Add(element, sketch)
            _FloorElements(element.Floor).Add(element)
            ' A route that runs in a riser column gets no direct element-to-element link.
            If leadingSketch IsNot Nothing Then
                If leadingPR.RiserColumn Is Nothing Then
                    Document.AddFigures(
                        ConnectSketches(leadingSketch, sketch, leadingPR), "0")
                End If

            ElseIf leadingPR IsNot Nothing Then
                If leadingPR.RiserColumn IsNot Nothing Then
                    ' The column's sketch must already exist here; the lookup fails if that column
                    ' was never sketched.
                    Dim columnSk = _ColumnSketches(leadingPR.RiserColumn)
                    Document.AddFigures(ConnectSketches(sketch, columnSk, Nothing), "0")
                End If
            End If

        Else
            ' the element does not belongs to the type filter
            If node.Payload.ParentRoute IsNot Nothing AndAlso
               node.Payload.ParentRoute.RiserColumn IsNot Nothing Then

                Debug.Print($"Piping.Sketches.Riser.DrawNode_Recursively({element?.Name} )")
                Dim leadingPR As PipeRoute = Nothing
                ' With ignoreColumns True, the walk skips column routes and returns the nearest
                ' filtered ancestor, or Nothing at the root.
                Dim leadingNode = GetFilteredParent(node, True, leadingPR)
                Dim leadingElement = leadingNode?.Payload.Element

                Dim column = node.Payload.ParentRoute.RiserColumn
                Dim columnSketch As RiserColumnSketch = Nothing
                If Not _ColumnSketches.ContainsKey(column) Then
                    ' The column is matched by name when checking for DHW nodes.
                    Dim bHasDhwNodes = _Project.HydronicTree.CheckIfAnyDHWNodesOfARiserColumn(column.Name)
                    ' No sketch present
                    columnSketch = New RiserColumnSketch(Document, _Project.RiserSettings, column, leadingElement, _FloorPoints, bHasDhwNodes)
                    Document.AddGroup(columnSketch.Sketch)
                    Debug.Print($" AddGroup({columnSketch.Column.Name})")
                    ' Floors at or below the column's top floor move their insertion x past the
                    ' column sketch; higher floors keep theirs. Example: with a top floor at
                    ' elevation 6, floors at 0, 3 and 6 move and a floor at 9 does not.
                    For Each f In _FloorPoints
                        If f.Key.Elevation <= column.TopFloor.Elevation Then
                            f.Value.A.x = columnSketch.BoundingBox.Right + _Project.RiserSettings.DX_Bet_FCU
                        End If
                    Next

                    _ColumnSketches.Add(column, columnSketch)
                    ' Unlike the guarded Add above, this Add throws if the element is already
                    ' mapped.
                    _ElementSketches.Add(element, columnSketch)

                    If leadingNode IsNot Nothing Then
                        ' The leading element was drawn earlier in the depth-first walk, so its
                        ' sketch is expected in the map.
                        Dim leadingSketch = _ElementSketches(leadingNode.Payload.Element)
                        Document.AddFigures(
                            ConnectSketches(leadingSketch, columnSketch, leadingPR), "0")
                    End If
                Else
                    ' the column sketch is already present
                    columnSketch = _ColumnSketches(column)
                    If Not _ElementSketches.ContainsKey(element) Then
                        _ElementSketches.Add(element, _ColumnSketches(column))
                    End If
                End If

            End If
        End If
        Dim orderedSubnodes As List(Of TreeNode(Of HydronicTree.NodeData))
        ' The subnodes are copied into a new list; only a manifold's subnodes are reordered, and
        ' others keep tree order.
        orderedSubnodes = New List(Of TreeNode(Of HydronicTree.NodeData))(node.SubNodes)
        If TypeOf (node.Payload.Element) Is Manifold Then
            orderedSubnodes = OrderSubnodesByManifoldPorts(node)
        End If
        For Each subnode In orderedSubnodes
            ' Matched by type name string. These subtrees are postponed until after every root
            ' node is drawn.
            If subnode.Payload.Element.TypeName = "DHWBoiler" Then
                _DHWBoilerDrawLastNodes.Add(subnode)
            Else
                DrawNode_Recursively(subnode)
            End If
        Next
    End Sub

    Private Function OrderSubnodesByManifoldPorts(
        node As TreeNode(Of HydronicTree.NodeData)
        ) As List(Of TreeNode(Of HydronicTree.NodeData))

        ' Application 31 keeps tree order without reordering.
        If _Project.ApplicationID = 31 Then Return node.SubNodes.ToList()

        Dim manif As Manifold = TryCast(node.Payload.Element, Manifold)
        ' A non-manifold yields an empty list, so callers pass only manifold nodes.
        If manif Is Nothing Then Return New List(Of TreeNode(Of HydronicTree.NodeData))

        Dim newsn = New List(Of TreeNode(Of HydronicTree.NodeData))

        ' Routes are sorted by the number after the first character of the port name. Example:
        ' "P3" gives 3 and "P12" gives 12, so P3 comes before P12, unlike text order. A route with
        ' no port sorts as 0, ahead of all numbered ports; a suffix that is not a number makes
        ' Int32.Parse throw.
        Dim connectedPipeRoutes = (From cp As PipeRoute In manif.OutgoingPipeRoutes _
                                   Order By If(cp.FromConnectionPort Is Nothing, 0, Int32.Parse(cp.FromConnectionPort.Name.Substring(1)))).ToList()


        For Each cpr In connectedPipeRoutes
            For Each sn In node.SubNodes
                ' A subnode is matched by a route's from, to or loop elements. A subnode matched
                ' by several routes is added once, at its first route, and a subnode matched by
                ' none is appended after the matched ones in tree order.
                If cpr.FromElement.Guid = sn.Payload.Element.Guid OrElse
                cpr.ToElement.Guid = sn.Payload.Element.Guid OrElse cpr.LoopElements.Select(Function(e) CType(e, Element).Guid).Contains(sn.Payload.Element.Guid) Then
                Else
                    Continue For
                End If
                If Not newsn.Contains(sn) Then newsn.Add(sn)
            Next
        Next
        For Each sn In node.SubNodes
            If Not newsn.Contains(sn) Then newsn.Add(sn)
        Next

        Return newsn
    End Function

    ''' <summary>
    ''' Matching uses IsAssignableFrom, so subclasses and implemented interfaces of a filter type
    ''' pass. Example: with filter {Manifold}, any subclass of Manifold passes. An empty filter
    ''' passes even a Nothing object.
    ''' </summary>
    Private Function IsObjectInTypesFilter(obj As Object, typesFilter() As Type) As Boolean
        If typesFilter Is Nothing OrElse typesFilter.Length = 0 Then Return True
        If obj Is Nothing Then Return False
        For Each tf In typesFilter

            If tf.IsAssignableFrom(obj.GetType()) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Walks up from node. leadingPipeRoute ends as the route entering the child just below the
    ''' returned parent, i.e. the route that links the branch to it. If the root is passed without a
    ''' match, the result is Nothing and leadingPipeRoute holds the root's ParentRoute.
    ''' </summary>
    Private Function GetFilteredParent(
                                      node As TreeNode(Of HydronicTree.NodeData),
                                      ignoreColumns As Boolean,
                                      Optional ByRef leadingPipeRoute As PipeRoute = Nothing) _
        As TreeNode(Of HydronicTree.NodeData)
        Dim parent = node.Parent
        leadingPipeRoute = node.Payload.ParentRoute
        Do While parent IsNot Nothing
            ' Stops at the first riser-column route only when columns are not ignored, whatever
            ' the parent's type.
            If Not ignoreColumns AndAlso leadingPipeRoute.RiserColumn IsNot Nothing Then Return parent
            If IsObjectInTypesFilter(parent.Payload.Element, ElementsFilter) Then Return parent
            leadingPipeRoute = parent.Payload.ParentRoute
            parent = parent.Parent

        Loop
        Return Nothing
    End Function


    ''' <summary>
    ''' A circle of diameter D1_Donut centred on p0, plus a right-justified label ending 1 up and 1
    ''' left of p0.
    ''' </summary>
    Public Function GetDonutPlusFittingName(p0 As gPoint, text As String, sLayer As String) As List(Of vdFigure)
        Dim ret = New List(Of vdFigure)
        ret.Add(Document.CreateCircle(False, PenColors.BlackWhite, 0, sLayer, p0, _Project.RiserSettings.D1_Donut / 2, True))
        ret.Add(Document.CreateText(False, text, p0.Polar(PI / 2, 1).Polar(PI, 1), 2, 0, PenColors.BlackWhite, VdConstHorJust.VdTextHorRight, VdConstVerJust.VdTextVerNormal, "TEXT", 0))
        Return ret
    End Function

    ''' <summary>
    ''' Picks one of three shapes. A positive y_horizontal means up or down to that level, across,
    ''' then to p2. Different y values give an L shape. Equal y values give a U shape offset by yOff
    ''' along firstDirection, which points down by default.
    ''' </summary>
    Public Function GetPolylineConnection(p1 As gPoint, p2 As gPoint, sLayer As String,
           Optional firstDirection As Double = Math.PI * 3 / 2,
           Optional yOff As Double = 0.0,
           Optional y_horizontal As Double = 0.0,
           Optional dxy As Double = 0.0) As vdFigures.vdPolyline

        If y_horizontal > 0 Then
            Dim phor1 = New gPoint(p1.x, y_horizontal)
            Dim phor2 = New gPoint(p2.x, y_horizontal)
            Dim pend = New gPoint(0, 0)
            Dim pts() = {p1, phor1, phor2, p2}
            ' Adds a tail up and left from p2. Example: p2 = (50, 20) with dxy = 2 gives pend =
            ' (48, 22).
            If dxy > 0 Then
                pend = p2.Polar(PI / 2, dxy).Polar(PI, dxy)
                pts = {p1, phor1, phor2, p2, pend}
            End If
            Return Document.CreatePline(False, PenColors.BlackWhite, 0, sLayer, pts, VelmeMex.Geometry.Polyline.ClosedFlagArgument._ClosedGeometric, False, Nothing, LineTypes.Bylayer, 1.0, "")

        ElseIf Math.Round(Math.Abs(p1.y - p2.y), 4) > 0.0 Then
            Dim pp = New gPoint(p1)
            pp.y = p2.y

            Return Document.CreatePline(False, PenColors.BlackWhite, 0, sLayer, {p1, pp, p2}, VelmeMex.Geometry.Polyline.ClosedFlagArgument._ClosedGeometric, False, Nothing, LineTypes.Bylayer, 1.0, "")
        Else
            ' Example: p1 = (10, 20), p2 = (40, 20), yOff = 5 going down gives the corners (10,
            ' 15) and (40, 15).
            Dim pstart = New gPoint(p1.Polar(firstDirection, yOff))
            Dim p_end = New gPoint(p2.Polar(firstDirection, yOff))
            Return Document.CreatePline(False, PenColors.BlackWhite, 0, sLayer, {p1, pstart, p_end, p2}, VelmeMex.Geometry.Polyline.ClosedFlagArgument._ClosedGeometric, False, Nothing, LineTypes.Bylayer, 1.0, "")
        End If
    End Function

    ''' <summary>
    ''' The two ByRef arguments return the drawn form's size. For a custom size that is the page
    ''' size from settings; otherwise it is the document's bounding box after the form is added,
    ''' which is the form alone because entities were cleared just before.
    ''' </summary>
    Private Sub AddFormAndLegend(ByRef FormW As Double, ByRef FormH As Double)
        Dim rect As vdFigures.vdRect

        Dim TextStyle = Document.vdDoc.TextStyles.Add("GRSIMPL")
        With TextStyle
            .FontFile = "Arial Greek"
            .Height = 2.5
        End With
        Document.vdDoc.ActiveTextStyle = TextStyle


        Dim sz As VelmeMex.Drawings.Constants.PaperSize = _Project.RiserSettings.PageSize

        Select Case sz
            Case PaperSize.Custom
                FormW = _Project.RiserSettings.PageWidth
                FormH = _Project.RiserSettings.PageHeight


                rect = New vdRect(Document.vdDoc, New gPoint(0.0, 0.0), FormW, FormH, 0)
                Document.Entities.Add(rect)
                ' The inner frame is inset 10 on every side, e.g. a 420 × 297 page gives a 400 ×
                ' 277 frame starting at (10, 10).
                rect = New vdRect(Document.vdDoc, New gPoint(10.0, 10.0), FormW - 20.0, FormH - 20.0, 0)
                Document.Entities.Add(rect)

            Case Else
                ' Requires the project to be a Projects.Project; DirectCast throws otherwise.
                Dim fa = DirectCast(_Project, Projects.Project).ReportSettings.ToFormAttributes(
                    DirectCast(_Project, Projects.Project).Name, GetRiserLegendName(_Project), "", "")
                Drawings.Printing.FormFile.AddForm(Document.vdDoc, _Project.RiserSettings.PageSize, fa, Nothing)
                Dim bb = vdUtil.Documents.GetBoundingBox(Document.vdDoc, False)
                FormW = bb.Width
                FormH = bb.Height

        End Select



    End Sub

    Private Function GetRiserLegendName(_Project As IProjectWithPiping) As String
        ' Chooses the title by the project's ToString result, which gives the full type name
        ' unless the class overrides it. L returns the English or Greek text.
        Select Case _Project.ToString()
            Case "VelmeMex.Heating.HeatingProject"
                Return Applications.SimpleLocalization.L("Heating riser diagram", "Κατακόρυφο διάγραμα θέρμανσης")
            Case "VelmeMex.Plumbing.PlumbingProject"
                Return Applications.SimpleLocalization.L("Water riser diagram", "Κατακόρυφο διάγραμα ύδρευσης")
            Case Else
                Return Applications.SimpleLocalization.L("Riser diagram", "Κατακόρυφο διάγραμα")
        End Select

    End Function


    ''' <summary>
    ''' Floors are processed from lowest to highest, each Dy_Bet_Level above the previous. For each
    ''' floor, A is the top-right corner of its label. Example: a line start of (25, 40) with a 30 ×
    ''' 3 label gives A = (55, 43).
    ''' </summary>
    Private Function AddFloorElevationLines(
         lineStartP As gPoint, lineEndP As gPoint
         ) As Dictionary(Of Floor, Tuple(Of gPoint, gPoint))
        Dim dict As Dictionary(Of Floor, Tuple(Of gPoint, gPoint)) = New Dictionary(Of Floor, Tuple(Of gPoint, gPoint))
        Dim pText As gPoint
        Dim tx As vdText

        Dim Y0 = _Project.RiserSettings.Dy_Bet_Level
        For Each floor As Architectural.Elements.Floor In _Project.Building.Floors_SortedByElevation

            Document.CreateLine(True, PenColors.BlackWhite, 1, "EPIPEDA", lineStartP, lineEndP, LineTypes.Bylayer)

            tx = Document.CreateText(True, floor.NameAndElevation, lineStartP.Polar(PI / 2, 1), _Project.RiserSettings.LevelNameTextHeight, 0, PenColors.BlackWhite,
                          VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerNormal, "EPIPEDA", 0)
            pText = New gPoint(lineStartP)
            pText.x += tx.BoundingBox.Width
            pText.y += tx.BoundingBox.Height

            Dim pp = New gPoint(lineEndP)
            pp.y += tx.BoundingBox.Height

            dict.Add(
                floor,
                New Tuple(Of gPoint, gPoint)(
                    pText, pp))

            lineStartP = lineStartP.Polar(PI / 2, Y0)
            lineEndP = lineEndP.Polar(PI / 2, Y0)
        Next
        Return dict
    End Function


    ''' <summary>
    ''' Builds three text rows at p0, 2 below and 4 below, with the name row taller. BBWidth returns
    ''' the widest row, e.g. rows 20, 14 and 18 wide give 20.
    ''' </summary>
    Public Shared Function GetPipeRouteDataFigures(
        Document As Document, p0 As gPoint, pipeRoute As PipeRoute,
        Optional ByRef BBWidth As Double = 0
        ) As List(Of vdFigure)
        Dim res As New List(Of vdFigure)
        Dim color = PenColors.BlackWhite
        res.Add(Document.CreateText(
                False, $"{pipeRoute.Name} , {pipeRoute.Model?.ShortName}",
                p0, 1.5, 0, color, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerNormal, "TEXT", 0))
        If Applications.Application.Current.Id = 22 Then
            ' the dhw paper does not show the sumQr
            res.Add(Document.CreateText(
                    False, $"{pipeRoute.GText}",
                    p0.Polar(3 * PI / 2, 2), 1, 0, color, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerNormal, "TEXT", 0))

        Else
            res.Add(Document.CreateText(
                    False, $"{pipeRoute.SumQrText} , {pipeRoute.GText}",
                    p0.Polar(3 * PI / 2, 2), 1, 0, color, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerNormal, "TEXT", 0))
        End If

        res.Add(Document.CreateText(
                False, $"{pipeRoute.VText} , {pipeRoute.PDText}",
                p0.Polar(3 * PI / 2, 4), 1, 0, color, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerNormal, "TEXT", 0))
        Dim maxWidth As Double = 0
        res.ForEach(Sub(f) maxWidth = Math.Max(maxWidth, f.BoundingBox.Width))
        BBWidth = maxWidth
        Return res
    End Function

    ''' <summary>
    ''' The vertical variant rotates every row by π/2 and steps the rows 2 and 4 to the right
    ''' instead of down. It always includes SumQr and reports no width.
    ''' </summary>
    Public Shared Function GetPipeRouteDataFiguresVertical(
        Document As Document, p0 As gPoint, pipeRoute As PipeRoute) _
        As List(Of vdFigure)

        Dim res As New List(Of vdFigure)
        Dim color = PenColors.BlackWhite
        res.Add(Document.CreateText(
                False, $"{pipeRoute.Name} , {pipeRoute.Model?.ShortName}",
                p0, 1.5, 0, color, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerNormal, "TEXT",
                PI / 2))
        res.Add(Document.CreateText(
                False, $"{pipeRoute.SumQrText} , {pipeRoute.GText}",
                p0.Polar(0, 2), 1, 0, color, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerNormal, "TEXT",
                PI / 2))
        res.Add(Document.CreateText(
                False, $"{pipeRoute.VText} , {pipeRoute.PDText}",
                p0.Polar(0, 4), 1, 0, color, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerNormal, "TEXT",
                PI / 2))
        Return res
    End Function


End Class
End Namespace
