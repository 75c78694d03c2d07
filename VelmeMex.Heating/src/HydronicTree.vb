' Builds the heating hydronic tree from a project's pipe routes and draws it as a schematic. Roots
' headed by a heat generator are shown as systems, and all other roots are grouped as unconnected;
' children follow outgoing pipe routes through fittings, manifolds and buffer tanks down to
' emitters, fan coils, DHW boilers and underfloor circuits. Construct rebuilds the whole tree, and
' lookups such as ElementConnectedToHeatGenerator and CanConnectPipes find a node and then check
' its root. Drawing runs post-order: children are laid out and drawn first, then the node's own
' shape, whose Draw routine fills SubNodeConnectionPoints, and last DrawSubNodeConnections links
' parent to children from those points. Each link also stacks the circulator pumps of the child's
' route, and the layout reserves room for them by raising the child's depth.
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Graphs
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VectorDraw
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports gPoint = VectorDraw.Geometry.gPoint
''' <summary>
''' Heating-domain version of the piping hydronic tree. It overrides tree construction, element
''' ordering, pressure-drop summing, connect rules and schematic drawing.
''' </summary>
Public Class HydronicTree
	Inherits VelmeMex.Piping.HydronicTree

#Region "METHODS"
	''' <summary>
	''' The tree is built at once, so a new instance is ready for lookups without a separate
	''' Construct call.
	''' </summary>
	Public Sub New(ByVal project As VelmeMex.Heating.HeatingProject)
		MyBase.New(project)
		Construct()
	End Sub
	''' <summary>
	''' Discards every root node and clears the three debug lists, then rebuilds the tree for
	''' heating fluid only. Stale nodes from an earlier build therefore cannot survive a rebuild.
	''' CheckNumberOfElements is accepted but not passed on.
	''' </summary>
	Public Overrides Sub Construct(Optional ByVal CheckNumberOfElements As Boolean = False)
		Call RemoveAllRootNodes()
		Call DCW_DebugPrintList.Clear()
		Call DHW_DebugPrintList.Clear()
		Call DebugPrintList.Clear()
		Call ConstructHydronicTree(Piping.Elements.PipeRunningFluid.Heating, False)
	End Sub
	''' <summary>
	''' Orders elements so that radiators, fan-coil units, DHW boilers and underfloor circuits
	''' compare greater than any other element, and equal to each other. In an ascending sort they
	''' therefore come after fittings, manifolds and the like. List.Contains on Type tests exact
	''' runtime types, so a subclass of one of these four types counts as non-priority.
	''' </summary>
	Public Overrides Function ElementComparison(ByVal x As Architectural.Elements.Element, ByVal y As Architectural.Elements.Element) As Integer
		Dim priorityElements As New List(Of Type)({GetType(Radiator), GetType(FanCoilUnit), GetType(DHWBoiler), GetType(UnderfloorCircuit)})
		Dim xIsPriorityElement As Boolean = priorityElements.Contains(x.GetType)
		Dim yIsPriorityElement As Boolean = priorityElements.Contains(y.GetType)
		If xIsPriorityElement AndAlso Not yIsPriorityElement Then
			Return 1
		ElseIf Not xIsPriorityElement AndAlso yIsPriorityElement Then
			Return -1
		Else
			Return 0
		End If
	End Function
	''' <summary> Vraka gi PipeRoutes koi izleguvaat od elementot na momentalniot node. 
	''' </summary>
	Public Overrides Function GetParentNodePipeRoutes(ByVal currentNode As VelmeMex.Graphs.TreeNode(Of NodeData), Optional ByVal fluidType As Piping.Elements.PipeRunningFluid = Nothing) _
	As List(Of Piping.Elements.PipeRoute)
		Dim parentPipeRoutes As New List(Of Piping.Elements.PipeRoute)
		' The first matching type wins. Elements of any other type, such as emitters, yield an
		' empty list, so the tree does not grow past them along this path.
		Select Case TRUE
			Case TypeOf currentNode.Payload.Element Is HeatGenerator						'*** KOMENTAR: Ova hardcoduvam za sega
				Dim prHeatGen As Heating.Elements.PipeRoute = DirectCast(currentNode.Payload.Element, HeatGenerator).PipeRoute
				If prHeatGen IsNot Nothing Then Call parentPipeRoutes.Add(prHeatGen)
			Case TypeOf currentNode.Payload.Element Is PipeFitting						'*** KOMENTAR: Ova hardcoduvam za sega
				Dim pitting As PipeFitting = DirectCast(currentNode.Payload.Element, PipeFitting)
				' A fitting lists every route touching it. Only those starting at the fitting are
				' kept, so the route feeding it from upstream is never returned as a child route.
				For Each pr As Piping.Elements.PipeRoute In pitting.ConnectedPipeRoutes
					If pr IsNot Nothing Then
						If pr.FromElement Is currentNode.Payload.Element Then Call parentPipeRoutes.Add(pr)
					End If
				Next
			Case TypeOf currentNode.Payload.Element Is Manifold
				' Manifolds and buffer tanks return all their outgoing routes as they are, without
				' the null filter applied to fittings.
				For Each pr As Piping.Elements.PipeRoute In DirectCast(currentNode.Payload.Element, Manifold).OutgoingPipeRoutes
					Call parentPipeRoutes.Add(pr)
				Next
			Case TypeOf currentNode.Payload.Element Is BufferTank
				For Each pr As Piping.Elements.PipeRoute In DirectCast(currentNode.Payload.Element, BufferTank).OutgoingPipeRoutes
					Call parentPipeRoutes.Add(pr)
				Next
		End Select
		Return parentPipeRoutes
	End Function
	''' <summary> Vraka True AKO Element e pripoen na HeatingGenerator 
	''' </summary>
	Public Function ElementConnectedToHeatGenerator(ByVal element As Architectural.Elements.Element) As Boolean
		' A connection pipe is looked up through its PipeRoute rather than as itself. Any other
		' element is looked up directly; an element absent from the tree gives False.
		Dim node As TreeNode(Of NodeData)
		If TypeOf element Is Heating.Elements.ConnectionPipe Then
			node = FindNode(DirectCast(element, Heating.Elements.ConnectionPipe).PipeRoute, Nothing)
		Else
			node = FindNode(element, Nothing)
		End If
		If node IsNot Nothing Then
			Dim rootNode As TreeNode(Of NodeData) = node.GetRootNode
			If TypeOf rootNode.Payload.Element Is HeatGenerator Then Return True
		End If
		Return False
	End Function
	''' <summary>
	''' Same root test as ElementConnectedToHeatGenerator, but for a route already in hand. A route
	''' not found in the tree gives False.
	''' </summary>
	Public Function PipeRouteConnectedToHeatGenerator(ByVal pr As Heating.Elements.PipeRoute) As Boolean
		Dim node As TreeNode(Of NodeData) = MyBase.FindNode(pr, Nothing)
		If node IsNot Nothing Then
			Dim rootNode As TreeNode(Of NodeData) = node.GetRootNode
			If TypeOf rootNode.Payload.Element Is HeatGenerator Then Return True
		End If
		Return False
	End Function
#Region "PRESSURE DROP & POWER"
	''' <summary>
	''' Returns the largest pressure drop along any path from this node down to a leaf. The node's
	''' own parent-route PD_FO is added once, after taking the maximum of its children, and a
	''' fan-coil unit also adds its Dpwc_H. Example: children giving 2 and 8, and a parent route
	''' with PD_FO 1, return max(2, 8) + 1 = 9. A leaf with no parent route and no fan coil returns
	''' 0.
	''' </summary>
	Public Overrides Function MaxPressureDrop_Recursive(ByVal Node As TreeNode(Of NodeData)) As Double
		Dim maxPD As Double = 0.0
		For Each n As TreeNode(Of NodeData) In Node.SubNodes
			maxPD = System.Math.Max(maxPD, MaxPressureDrop_Recursive(n))
		Next
		If Node.Payload.ParentRoute IsNot Nothing Then maxPD += Node.Payload.ParentRoute.PD_FO
		If TypeOf Node.Payload.Element Is FanCoilUnit Then maxPD += DirectCast(Node.Payload.Element, FanCoilUnit).Dpwc_H
		Return maxPD
	End Function
#End Region

	''' <summary> Vraka Yes dokolku dve cevki mozat da se spojat, odnosno dali pripagjaat vo hidraulicen sistem
	''' </summary>
	Public Overloads Overrides Function CanConnectPipes(ByVal pipe1 As Piping.Elements.ConnectionPipe, ByVal pipe2 As Piping.Elements.ConnectionPipe) As Boolean
		' Both pipes must already be in the tree through their routes; if either is missing, the
		' connection is refused.
		Dim node1 As TreeNode(Of NodeData) = Me.FindNode(pipe1.PipeRoute, Nothing)
		Dim node2 As TreeNode(Of NodeData) = Me.FindNode(pipe2.PipeRoute, Nothing)
		If node1 Is Nothing OrElse node2 Is Nothing Then
			Return False
		Else
			Dim root1 As TreeNode(Of HydronicTree.NodeData) = node1.GetRootNode
			Dim root2 As TreeNode(Of HydronicTree.NodeData) = node2.GetRootNode
			' Walks upstream from pipe2's route via PreviousFlowPipeRoute until it reaches the
			' first route leaving a manifold. If that route leaves from an inlet or outlet port,
			' the pipes may not be joined. The walk stops at that first manifold, or at the start
			' of the chain.
			Dim chainPR As Piping.Elements.PipeRoute = pipe2.PipeRoute
			Do Until chainPR Is Nothing
				If TypeOf chainPR.FromElement Is Manifold Then
					If chainPR.FromConnectionPort IsNot Nothing Then
						If chainPR.FromConnectionPort.ConnectionType = Piping.Products.ConnectionPort.ConnectionTypes.inlet OrElse
						   chainPR.FromConnectionPort.ConnectionType = Piping.Products.ConnectionPort.ConnectionTypes.outlet Then Return False
					End If
					Exit Do
				End If
				chainPR = chainPR.PreviousFlowPipeRoute
			Loop
			' Pipes already in the same tree are refused, and so is any join of two trees that are
			' each fed by a heat generator. Every other combination is allowed.
			If root1 Is root2 Then Return False
			If TypeOf root1.Payload.Element Is HeatGenerator AndAlso TypeOf root2.Payload.Element Is HeatGenerator Then Return False
			Return True
		End If
	End Function
#Region "DRAWING"
	''' <summary> Kreira tree nodes za soodvetni nodes vo Project.PipeRoutes.</summary>
	Protected Overrides Function GetUnconnectedNodes() As TreeNode()
		' Builds the tree-view nodes. Each heat-generator root becomes a top-level node, and all
		' other roots go under a single "Unconnected" folder node. The folder is added once, at
		' the place of the first such root, so generator systems listed before it keep their
		' order.
		Dim tempTreeNodes As New List(Of TreeNode)
		Dim unconnected As New TreeNode("Unconnected")
		unconnected.ImageKey = "Folder"
		unconnected.SelectedImageKey = "Folder"
		For Each element As TreeNode(Of HydronicTree.NodeData) In Me.RootNodes
			' Tag keeps the hydronic tree node, so a selected tree-view node can be traced back to
			' its element.
			Dim sysNode As New TreeNode(GetElementNodeText(element.Payload.Element)) With {.ImageKey = GetElementIcon(element.Payload.Element),
																						   .SelectedImageKey = GetElementIcon(element.Payload.Element), .Tag = element}
			If Not TypeOf element.Payload.Element Is HeatGenerator Then
				If Not tempTreeNodes.Contains(unconnected) Then Call tempTreeNodes.Add(unconnected)
				Call unconnected.Nodes.Add(sysNode)
			Else
				Call tempTreeNodes.Add(sysNode)
			End If
			' Children are filled from GetTreeViewNodes after sysNode has been placed, whether
			' under the folder or at the top.
			Call sysNode.Nodes.AddRange(GetTreeViewNodes(sysNode).ToArray)
		Next
		Return tempTreeNodes.ToArray
	End Function
	Protected Overrides Function GetElementIcon(ByVal e As Object) As String
		' Returns an image key for the tree view. The first matching type wins, and connection
		' pipes, pumps and unmatched types all get an empty key.
		Select Case TRUE
			Case TypeOf e Is UnderfloorCircuit : Return "UCircuit"
			Case TypeOf e Is Radiator : Return "Radiator"
			Case TypeOf e Is DHWBoiler : Return "DHW"
			Case TypeOf e Is FanCoilUnit : Return "FCU"
			Case TypeOf e Is Manifold
				' Boiler-room manifolds get a separate icon from ordinary distribution manifolds.
				If DirectCast(e, Manifold).ModelTable.ManifoldType = Piping.Products.TypeOfManifold.BoilerRoomManifold Then Return "MainManifold" Else Return "Manifold"
			Case TypeOf e Is PipeFitting
				If DirectCast(e, PipeFitting).IsStopEnd Then Return "PipeStopEnd" Else Return "PipeT"
			Case TypeOf e Is Heating.Elements.ConnectionPipe : Return ""
			Case TypeOf e Is HeatGenerator : Return "HeatGenerator"
			Case TypeOf e Is Pump : Return ""
		End Select
		Return String.Empty
	End Function
	Protected Overrides Function GetElementNodeText(ByVal element As VelmeMex.Architectural.Elements.Element) As String
		' Unit labels follow the project's unit settings. Manifolds show water flow rate and
		' emitters show circuit flow rate.
		Dim unitCircF As String = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_CircuitWaterFlowRate, False)
		Dim unitWaterF As String = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterFlowRate, False)
		Dim unitDP As String = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop, False)
		Select Case TRUE
			Case TypeOf element Is Manifold
				Dim manifoldEl As Manifold = DirectCast(element, Manifold)
				' For example, a manifold named M1 with G 1.2345 reads "M1 , G=1.235 " followed by
				' the water-flow unit, because N3 keeps three decimals.
				Return String.Format("{0} , G={1:N3} {2}", manifoldEl.Name, manifoldEl.G, unitWaterF)
			Case TypeOf element Is HeatEmitter
				Dim component As HeatEmitter = CType(element, HeatEmitter)
				' An emitter with no product model shows "!!!" in place of the model name, so a
				' missing selection is visible in the tree.
				Dim modelText As String = If(component.ProductModel Is Nothing, "!!!", component.ProductModel.Name)
				Return $"{component.Name}, {modelText} , G={component.G:N1} {unitCircF}"
			Case TypeOf element Is UnderfloorCircuit
				Dim ufh As UnderfloorCircuit = CType(element, UnderfloorCircuit)
				Return $"{ufh.Name} ,{ufh.PipeRoute.GplusPDtext(" , ")}"
			Case Else
				' Any other element shows only its name; a null element gives Nothing.
				Return element?.Name
		End Select
	End Function
	''' <summary>
	''' Lays out and draws one node after all its drawable children, so a parent can be centred over
	''' boxes the children have already computed. The bounding boxes and Figures are recreated on
	''' each call, so a redraw rebuilds them from nothing.
	''' </summary>
	Protected Overrides Sub DrawNode_Recursive(ByVal n As TreeNode(Of HydronicTree.NodeData), ByVal depth As Integer, ByVal xOffset As Double,
											   Optional ByVal fluidType As Piping.Elements.PipeRunningFluid = Nothing)
		System.Diagnostics.Debug.Print($"  DrawNode_Recursive({n.Payload.Element?.Name}, {depth:N0}, {xOffset:N0})")
		Call DrawTreeDebugPrintList.Add($"  DrawNode_Recursive({n.Payload.Element?.Name}, {depth:N0}, {xOffset:N0})")
		n.Payload.SubTreeBoundingBox = New Box : n.Payload.ChildrenBoundingBox = New Box : n.Payload.Figures = New FiguresGroup(n.Payload.Element)
		Dim subNodes As New List(Of TreeNode(Of NodeData))
		Dim orderedNodes As New List(Of TreeNode(Of NodeData))(n.SubNodes)
		If TypeOf n.Payload.Element Is Manifold Then
			' Manifold children are drawn in port order, so the left-to-right order in the drawing
			' follows the manifold's outlet numbering.
			orderedNodes = OrderSubnodesByManifoldPorts(n)
		End If
		For Each subNode As TreeNode(Of NodeData) In orderedNodes
			If subNode.Payload.IsStopEndDrawn(Settings.ShowFittingTypeStopEnd) Then
				Dim indexOfSubNode As Integer = orderedNodes.IndexOf(subNode)
				' Siblings are laid out left to right. The offset grows by the previous drawn
				' sibling's width plus Dx_Between, so a child's position depends on every
				' earlier sibling having been drawn first.
				xOffset += If(subNodes.Count > 0, subNodes(subNodes.Count - 1).Payload.BoundingBox.Width + Dx_Between, 0.0)
				' The child's depth grows by one level plus one level per circulator pump on its
				' parent route, which leaves space for the pump symbols drawn by
				' DrawSubNodeConnections. Each drawn child must have a heating PipeRoute as its
				' ParentRoute, because its pump list is read here.
				Call DrawNode_Recursive(subNode, depth + 1 + DirectCast(subNode.Payload.ParentRoute, Heating.Elements.PipeRoute).CirculatorPumps.Count, xOffset, fluidType)
				' SubTreeBoundingBox collects the children's full boxes, while ChildrenBoundingBox
				' collects only their own figures. A manifold's width is later taken from
				' ChildrenBoundingBox.
				Call n.Payload.SubTreeBoundingBox.ExpandToInclude(subNode.Payload.BoundingBox)
				Call n.Payload.ChildrenBoundingBox.ExpandToInclude(New Box(subNode.Payload.Figures.GetBoundingBox(True)))
				Call subNodes.Add(subNode)
			End If
		Next subNode
		If subNodes.Count > 0 Then
			' A parent is centred horizontally over its children's figures, but its Y comes from
			' depth alone. Example: with H_Element 10, VerticalPadding 5 and depth 2, Y is -30.
			n.Payload.TopConnectionPoint = n.Payload.ChildrenBoundingBox.Center.PolarUp(1.5 * H_Element + Settings.VerticalPadding)
			n.Payload.TopConnectionPoint.Y = -depth * (H_Element + Settings.VerticalPadding)
		Else
			' A leaf sits at the current xOffset and at the same depth-based height.
			n.Payload.TopConnectionPoint = New Point(xOffset, -depth * (H_Element + Settings.VerticalPadding), 0.0, -1, -1)
		End If
		Dim connectionPoint As Point = n.Payload.TopConnectionPoint.PolarDown(H_Element / 2)
		'*** Draw element
		n.Payload.SubNodeConnectionPoints.Clear()
		Select Case TRUE
			Case n.Payload.Element Is Nothing
				Call DrawMissingNodeShape(n)
			Case TypeOf n.Payload.Element Is HeatEmitter OrElse TypeOf n.Payload.Element Is UnderfloorCircuit
				Call DrawHeatEmmiterOrUFH(n)
			Case TypeOf n.Payload.Element Is HeatGenerator
				Call DrawHeatGenerator(n)
			Case TypeOf n.Payload.Element Is BufferTank
				Call DrawBufferTank(n)
			Case TypeOf n.Payload.Element Is Manifold
				Call DrawManifold(n, DirectCast(n.Payload.Element, Manifold).OutgoingPipeRoutes.Count)
			Case TypeOf n.Payload.Element Is PipeFitting
				Call DrawPipeFitting(n)
		End Select
		n.Payload.Figures.Invalidate(False)
		'*** Draw subsequent network
		Call DrawSubNodeConnections(n)
	End Sub
	Private Function OrderSubnodesByManifoldPorts(ByVal node As TreeNode(Of HydronicTree.NodeData)) As List(Of TreeNode(Of HydronicTree.NodeData))
		' Bathroom-system projects keep the tree's own order and skip port sorting.
		If _project.ApplicationID = IDs.BathroomSystems Then
			Return node.SubNodes.ToList()
		End If
		Dim manifoldEl As Manifold = TryCast(node.Payload.Element, Manifold)
		' A non-manifold node yields an empty list. The caller only passes manifolds.
		If manifoldEl Is Nothing Then Return New List(Of TreeNode(Of HydronicTree.NodeData))
		Dim ordered As List(Of TreeNode(Of HydronicTree.NodeData)) = New List(Of TreeNode(Of HydronicTree.NodeData))
		' Routes without a port are left out of the sort. Ports are sorted by the integer after
		' the name's first character, so a port named with a letter then 10 sorts after one named
		' with that letter then 3, unlike a string sort.
		Dim orderedPipeRoutes As List(Of Piping.Elements.PipeRoute) = manifoldEl.OutgoingPipeRoutes.Where(Function(pr) pr.FromConnectionPort IsNot Nothing).
																				  OrderBy(Function(pr) Integer.Parse(pr.FromConnectionPort.Name.Substring(1))).ToList
		For Each pr As Piping.Elements.PipeRoute In orderedPipeRoutes
			' A subnode is kept when the route starts at it, ends at it or passes through it.
			' A subnode matched by several routes is added once, at its first route, and
			' subnodes matched by no sorted route follow in tree order.
			For Each Subnode As TreeNode(Of HydronicTree.NodeData) In node.SubNodes
				If pr.FromElement.Guid = Subnode.Payload.Element.Guid OrElse pr.ToElement.Guid = Subnode.Payload.Element.Guid OrElse
				   pr.LoopElements.Select(Function(e) DirectCast(e, Architectural.Elements.Element).Guid).Contains(Subnode.Payload.Element.Guid) Then
					If Not ordered.Contains(Subnode) Then ordered.Add(Subnode)
				End If
			Next
		Next
		' Children that no sorted route matched are appended last, so the result always holds
		' every subnode exactly once.
		For Each Subnode As TreeNode(Of HydronicTree.NodeData) In node.SubNodes
			If Not ordered.Contains(Subnode) Then ordered.Add(Subnode)
		Next
		Return ordered
	End Function
	''' <summary>
	''' Draws a capsule W_Element/2 wide and H_Element high, centred under the top point. It is made
	''' of two horizontal lines closed by two half-circle arcs of radius H_Element/2, with angles of
	''' plus and minus pi/2. The name sits above the shape, and the capacity and Pmax sit below its
	''' centre.
	''' </summary>
	Private Sub DrawBufferTank(ByVal n As TreeNode(Of HydronicTree.NodeData))
		Dim gPoint_Text As gPoint = n.Payload.TopConnectionPoint.PolarDown(H_Element / 2).PolarUp(H_Text1).TogPoint
		Dim center As Point = n.Payload.TopConnectionPoint.PolarDown(H_Element / 2)
		Dim gCenter2 As gPoint = center.PolarDown(H_Text2 / 2).TogPoint
		Dim gCenter3 As gPoint = center.PolarDown(2 * H_Text2).TogPoint
		Dim Just As Professional.Constants.VdConstHorJust = Professional.Constants.VdConstHorJust.VdTextHorCenter
		Dim Just1 As Professional.Constants.VdConstVerJust = Professional.Constants.VdConstVerJust.VdTextVerSuperiore
		Dim leftPoint As Point = n.Payload.TopConnectionPoint.PolarLeft(W_Element / 4)
		Dim leftDown As Point = leftPoint.PolarDown(H_Element)
		Dim rightPoint As Point = leftPoint.PolarRight(W_Element / 2)
		Dim rightDown As Point = rightPoint.PolarDown(H_Element)
		Dim radius As Double = H_Element / 2
		Call n.Payload.Figures.AddFigure(_Doc.CreateLine(True, PenColors.BrightBlue, 0.0, LayerZero, leftPoint.TogPoint, rightPoint.TogPoint, LineTypes.Continuous))
		Call n.Payload.Figures.AddFigure(_Doc.CreateLine(True, PenColors.BrightBlue, 0.0, LayerZero, leftDown.TogPoint, rightDown.TogPoint, LineTypes.Continuous))
		Call n.Payload.Figures.AddFigure(_Doc.CreateArc(True, PenColors.BrightBlue, 0.0, LayerZero, leftPoint.PolarDown(radius).TogPoint, radius, 1.5707963267948966, -1.5707963267948966, False))
		Call n.Payload.Figures.AddFigure(_Doc.CreateArc(True, PenColors.BrightBlue, 0.0, LayerZero, rightPoint.PolarDown(radius).TogPoint, radius, -1.5707963267948966, 1.5707963267948966, False))
		Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, n.Payload.Element.Name, gPoint_Text, H_Text1, 0, PenColors.Black, Just, Just1, LayerZero, 0.0))
		Dim tank As VelmeMex.Heating.Elements.BufferTank = TryCast(n.Payload.Element, VelmeMex.Heating.Elements.BufferTank)
		If tank IsNot Nothing Then
			Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, tank.TankCapacity, gCenter2, H_Text2, 0, PenColors.BrightBlue, Just, Just1, LayerZero, 0.0))
			Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, tank.Pmax, gCenter3, H_Text2, 0, PenColors.BrightBlue, Just, Just1, LayerZero, 0.0))
		End If
		' Only the first child gets a connection point, at the bottom of the shape, so any further
		' children of a tank are drawn without a link.
		If n.SubNodes.Count > 0 Then Call n.Payload.SubNodeConnectionPoints.Add(n.SubNodes(0), center.PolarDown(H_Element / 2))
	End Sub
	''' <summary>
	''' Draws a W_Element by H_Element rectangle centred under the top point, with the name placed
	''' 1.5·H_Text1 below the top.
	''' </summary>
	Private Sub DrawHeatEmmiterOrUFH(ByVal n As TreeNode(Of HydronicTree.NodeData))
		Dim leftUp As Point = n.Payload.TopConnectionPoint
		Dim center As Point = n.Payload.TopConnectionPoint.PolarDown(H_Element / 2)
		Dim gp_t As Point = leftUp.PolarDown(1.5 * H_Text1)
		Dim gp_f As Point = gp_t.PolarDown(1.5 * H_Text1)
		Dim Just As Professional.Constants.VdConstHorJust = Professional.Constants.VdConstHorJust.VdTextHorCenter
		Dim Just1 As Professional.Constants.VdConstVerJust = Professional.Constants.VdConstVerJust.VdTextVerSuperiore
		Call n.Payload.Figures.AddFigure(_Doc.CreateRectangle(True, LayerZero, PenColors.BrightBlue, CDbl(W_Element), CDbl(H_Element), center.TogPoint, 0.0, Hatches.None, 1.0F))
		Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, n.Payload.Element.Name, gp_t.TogPoint, H_Text1, 0, PenColors.Black, Just, Just1, LayerZero, 0.0))
		Dim emitter As VelmeMex.Heating.Elements.HeatEmitter = TryCast(n.Payload.Element, VelmeMex.Heating.Elements.HeatEmitter)
		If emitter IsNot Nothing Then
			' Each enabled emitter label takes the next row, 1.5·H_Text2 lower than the one
			' before. With H_Text2 of 2, for example, the rows are 3 units apart, and disabled
			' labels leave no gap.
			If Settings.AddHeatEmitterFlowRate Then
				Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, emitter.GText, gp_f.TogPoint, H_Text2, 0, PenColors.BrightBlue, Just, Just1, LayerZero, 0.0))
				gp_f = gp_f.PolarDown(1.5 * H_Text2)
			End If
			If Settings.AddHeatEmitterDpemit Then
				Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, emitter.PDText, gp_f.TogPoint, H_Text2, 0, PenColors.BrightBlue, Just, Just1, LayerZero, 0.0))
				gp_f = gp_f.PolarDown(1.5 * H_Text2)
			End If
			If Settings.AddHeatemitterSumDpTA Then
				Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, emitter.Sum_Dp_TA_Text, gp_f.TogPoint, H_Text2, 0, PenColors.BrightBlue, Just, Just1, LayerZero, 0.0))
				gp_f = gp_f.PolarDown(1.5 * H_Text2)
			End If
			If Settings.AddHeatemitterDpTotal Then
				Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, emitter.Dp_total_Text, gp_f.TogPoint, H_Text2, 0, PenColors.BrightBlue, Just, Just1, LayerZero, 0.0))
				gp_f = gp_f.PolarDown(1.5 * H_Text2)
			End If
		End If
		Dim circuit As VelmeMex.Heating.Elements.UnderfloorCircuit = TryCast(n.Payload.Element, VelmeMex.Heating.Elements.UnderfloorCircuit)
		If circuit IsNot Nothing Then
			' Underfloor-circuit flow and pressure-drop texts start at the first label row and
			' take two rows.
			Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, circuit.GText, gp_f.TogPoint, H_Text2, 0, PenColors.BrightBlue, Just, Just1, LayerZero, 0.0))
			Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, circuit.PDText, gp_f.PolarDown(1.5 * H_Text2).TogPoint, H_Text2, 0, PenColors.BrightBlue, Just, Just1, LayerZero, 0.0))
		End If
		If n.SubNodes.Count > 0 Then Call n.Payload.SubNodeConnectionPoints.Add(n.SubNodes(0), center.PolarDown(H_Element / 2))
	End Sub
	''' <summary>
	''' Draws a slanted outline. The top edge is EmitterWidth long, and the bottom edge is shifted
	''' H_Element/2 to the left. Example: with EmitterWidth 20 and H_Element 8, the top edge runs
	''' from -8 to 12 and the bottom edge from -12 to 8 around the top point, so the shape is
	''' centred at mid-height.
	''' </summary>
	Private Sub DrawHeatGenerator(ByVal n As TreeNode(Of HydronicTree.NodeData))
		Dim center As Point = n.Payload.TopConnectionPoint.PolarDown(H_Element / 2)
		Dim UpLeft As Point = n.Payload.TopConnectionPoint.PolarLeft(Settings.EmitterWidth / 2 - H_Element / 4)
		Dim UpRight As Point = UpLeft.PolarRight(Settings.EmitterWidth)
		Dim DownRight As Point = UpRight.PolarDown(H_Element).PolarLeft(H_Element / 2)
		Dim DownLeft As Point = DownRight.PolarLeft(Settings.EmitterWidth)
		' The last point repeats UpLeft, so the open polyline still closes the outline.
		Call n.Payload.Figures.AddFigure(_Doc.CreatePline(True, PenColors.BrightBlue, 0.0, LayerZero, New gPoint() {UpLeft.TogPoint, UpRight.TogPoint, DownRight.TogPoint, DownLeft.TogPoint, UpLeft.TogPoint}, Polyline.ClosedFlagArgument.Open, False, Nothing, LineTypes.Continuous, 1, ""))
		Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, n.Payload.Element.Name, center.TogPoint, H_Text1, 0, PenColors.Black, Professional.Constants.VdConstHorJust.VdTextHorCenter, Professional.Constants.VdConstVerJust.VdTextVerSuperiore, LayerZero, 0.0))
		If n.SubNodes.Count > 0 Then Call n.Payload.SubNodeConnectionPoints.Add(n.SubNodes(0), center.PolarDown(H_Element / 2))
	End Sub
	''' <summary>
	''' Draws a capsule-shaped manifold. With outgoing routes, it stretches across the children's
	''' drawn figures; with none, it uses EmitterWidth.
	''' </summary>
	Private Sub DrawManifold(ByVal n As TreeNode(Of HydronicTree.NodeData), ByVal noOfOutGoingRoutes As Integer)
		Dim manifoldWidth As Double = Settings.EmitterWidth
		If noOfOutGoingRoutes > 0 Then manifoldWidth = n.Payload.ChildrenBoundingBox.Width
		Dim center As Point = n.Payload.TopConnectionPoint.PolarDown(H_Element / 2)
		Dim leftPoint As Point = n.Payload.TopConnectionPoint.PolarLeft(manifoldWidth / 2)
		Dim leftDown As Point = leftPoint.PolarDown(H_Element)
		Dim rightPoint As Point = leftPoint.PolarRight(manifoldWidth)
		Dim rightDown As Point = rightPoint.PolarDown(H_Element)
		Dim radius As Double = H_Element / 2
		Call n.Payload.Figures.AddFigure(_Doc.CreateLine(True, PenColors.BrightBlue, 0.0, LayerZero, leftPoint.TogPoint, rightPoint.TogPoint, LineTypes.Continuous))
		Call n.Payload.Figures.AddFigure(_Doc.CreateLine(True, PenColors.BrightBlue, 0.0, LayerZero, leftDown.TogPoint, rightDown.TogPoint, LineTypes.Continuous))
		Call n.Payload.Figures.AddFigure(_Doc.CreateArc(True, PenColors.BrightBlue, 0.0, LayerZero, leftPoint.PolarDown(radius).TogPoint, radius, 1.5707963267948966, -1.5707963267948966, False))
		Call n.Payload.Figures.AddFigure(_Doc.CreateArc(True, PenColors.BrightBlue, 0.0, LayerZero, rightPoint.PolarDown(radius).TogPoint, radius, -1.5707963267948966, 1.5707963267948966, False))
		Call n.Payload.Figures.AddFigure(_Doc.CreateText(True, n.Payload.Element.Name, center.TogPoint, H_Text1, 0, PenColors.Black, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerSuperiore, LayerZero, 0.0))
		For Each nodeEL As TreeNode(Of NodeData) In n.SubNodes
			' Unlike the other shapes, a manifold registers a connection point for every drawn
			' child that already has a top point. It relies on children having been drawn first.
			If nodeEL.Payload.IsStopEndDrawn(Settings.ShowFittingTypeStopEnd) AndAlso nodeEL.Payload.TopConnectionPoint IsNot Nothing Then
				Dim pr As Piping.Elements.PipeRoute = nodeEL.Payload.ParentRoute
				' The connection point is raised above the child's top by VerticalPadding, plus
				' VerticalPadding + 2·JunctionVerticalDistance for each pump on the child's route.
				' Example: one pump, VerticalPadding 5 and JunctionVerticalDistance 2 put it 5 + 9
				' = 14 above the child's top.
				Dim dy As Double = DirectCast(pr, Heating.Elements.PipeRoute).CirculatorPumps.Count * (Settings.VerticalPadding + 2 * Settings.JunctionVerticalDistance)
				Dim valvePoint As Point = nodeEL.Payload.TopConnectionPoint.PolarUp(Settings.VerticalPadding + dy)
				Call n.Payload.SubNodeConnectionPoints.Add(nodeEL, valvePoint)
				Dim manifoldEl As Manifold = DirectCast(n.Payload.Element, Manifold)
				' Valve turn settings are labelled in dark green above each connection point,
				' except on boiler-room manifolds.
				If manifoldEl.ModelTable.ManifoldType <> Piping.Products.TypeOfManifold.BoilerRoomManifold Then
					Dim t As VectorDraw.Professional.vdFigures.vdText = _Doc.CreateText(True, nodeEL.Payload.ParentRoute.Valve_TurnsText, valvePoint.PolarUp(Settings.ManifoldValveTextHeight).TogPoint, Settings.ManifoldValveTextHeight, 0.0, PenColors.ByBLock, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerSuperiore, LayerZero, 0.0)
					t.PenColor.SystemColor = Color.DarkGreen
					Call n.Payload.Figures.AddFigure(t)
				End If
			End If
		Next

	End Sub
	''' <summary>
	''' Draws the link from a node to each drawn child, labels the child's parent route, and stacks
	''' pump symbols on the link. These figures are created in the document and are not added to
	''' n.Payload.Figures.
	''' </summary>
	Protected Overrides Sub DrawSubNodeConnections(ByVal n As TreeNode(Of HydronicTree.NodeData))
		Dim just As Professional.Constants.VdConstHorJust = Professional.Constants.VdConstHorJust.VdTextHorLeft
		Dim just2 As Professional.Constants.VdConstVerJust = Professional.Constants.VdConstVerJust.VdTextVerSuperiore
		'** BROJ NA NOVI JUNCTON FITTINGS
		Dim numberOfJunctionFittings As Integer = 0
		' Counts children that are drawn and have figures. With two or more, a fitting draws
		' stepped branch lines instead of plain vertical ones.
		If TypeOf n.Payload.Element Is PipeFitting Then
			For Each node As TreeNode(Of NodeData) In n.SubNodes
				If Not node.Payload.IsStopEndDrawn(Settings.ShowFittingTypeStopEnd) OrElse node.Payload.Figures.GetFigures(True).Count = 0 Then Continue For
				numberOfJunctionFittings += 1
			Next
		End If
		For Each nodeEL As TreeNode(Of NodeData) In n.SubNodes
			If Not nodeEL.Payload.IsStopEndDrawn(Settings.ShowFittingTypeStopEnd) OrElse nodeEL.Payload.Figures.GetFigures(True).Count = 0 Then Continue For
			Dim penColor As Drawings.Constants.PenColors = PenColors.BrightBlue
			Dim dummyPoint As Point = Nothing
			' Children without a registered connection point are skipped, which leaves them
			' unlinked.
			If Not n.Payload.SubNodeConnectionPoints.TryGetValue(nodeEL, dummyPoint) Then Continue For
			Dim fromPoint As gPoint = dummyPoint.TogPoint
			Dim toPoint As gPoint = fromPoint.Polar(Angle.DOWN, Dy_Between)
			Dim TextPoint As gPoint
			' The branch line goes down JunctionVerticalDistance, across to the child's X, then
			' down to VerticalPadding plus dy below the start.
			If TypeOf n.Payload.Element Is PipeFitting And numberOfJunctionFittings >= 2 Then
				Dim verticalPoint As gPoint = fromPoint.Polar(Angle.DOWN, Settings.JunctionVerticalDistance)	'*** OFFSET DOWN
				Dim toPt As gPoint = New gPoint(nodeEL.Payload.TopConnectionPoint.X, verticalPoint.y)
				Dim dy As Double = 0
				' For a VValve, the first two corners collapse onto the start point, so the line
				' runs straight down by VerticalPadding.
				If DirectCast(n.Payload.Element, PipeFitting).Type = PipeFitting.FittingType.VValve Then
					verticalPoint = New gPoint(fromPoint)
					toPt = New gPoint(fromPoint)
				Else
					' Shortens the drop by H_Element/2 times (1 - cos 45°). Example: with
					' H_Element 10, dy is 5 - 3.536 = 1.464.
					dy = (H_Element / 2 - System.Math.Cos(System.Math.PI / 4) * (H_Element / 2))
				End If
				toPoint = New gPoint(toPt.x, fromPoint.y - Settings.VerticalPadding - dy)
				Dim pline As vdPolyline = _Doc.CreatePline(True, PenColors.BrightBlue, 0.0, LayerZero, New gPoint() {fromPoint, verticalPoint, toPt, toPoint}, Polyline.ClosedFlagArgument.Open, False, Nothing, LineTypes.Continuous, 1, "")
				TextPoint = toPt.Polar(Angle.DOWN, H_Text2).Polar(Angle.RIGHT, H_Text2)
				just2 = Professional.Constants.VdConstVerJust.VdTextVerBaseLine
			Else
				' A plain link is a vertical line Dy_Between long, labelled at its midpoint.
				Dim vdl As vdLine = _Doc.CreateLine(True, penColor, 0.0, LayerZero, fromPoint, toPoint, LineTypes.Continuous)
				TextPoint = vdl.getPointAtDist(vdl.Length / 2).Polar(Angle.RIGHT, H_Text2)
			End If
			If nodeEL.Payload.ParentRoute Is Nothing Then
				'*** POTPISOT
				Call _Doc.CreateMultilineText(True, "", TextPoint, H_Text2, 0.0, 0, penColor, just, just2, LayerZero)
			Else
				Select Case TRUE
					' Links below an emitter or underfloor circuit get no route label.
					Case TypeOf n.Payload.Element Is HeatEmitter,
					TypeOf n.Payload.Element Is UnderfloorCircuit
					Case Else
						Dim riserColumn As String = ""
						Dim circuitText As String = ""
						Dim pDbalText As String = ""
						' A riser column, when set, prefixes the route name, joined by a dot.
						If nodeEL.Payload.ParentRoute.RiserColumn IsNot Nothing Then riserColumn = $"{nodeEL.Payload.ParentRoute.RiserColumn.Name}."
						pDbalText = vbCrLf & nodeEL.Payload.ParentRoute.PDbalText
						' Balancing text is dropped for primary routes.
						If nodeEL.Payload.ParentRoute.RouteType = Piping.Elements.PipeRoute.RouteTypes.Primary Then pDbalText = ""
						' Underfloor children add a line showing total pipe length with one
						' decimal and the project length unit.
						If TypeOf nodeEL.Payload.Element Is UnderfloorCircuit Then
							circuitText = $"L={DirectCast(nodeEL.Payload.Element, UnderfloorCircuit).TotalPipeLength:N1}" & Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length, False) & vbCrLf
						End If
						Call _Doc.CreateMultilineText(True,
											$"{riserColumn}{nodeEL.Payload.ParentRoute.Name}" & vbCrLf &
											$"{circuitText}" &
											$"{nodeEL.Payload.ParentRoute.Model.Name}" & vbCrLf &
											$"{nodeEL.Payload.ParentRoute.GplusPDtext(vbCrLf)}{pDbalText}", TextPoint, H_Text2, 0.0, 0, penColor, just, just2, LayerZero)
				End Select
			End If
			If nodeEL.Payload.ParentRoute IsNot Nothing Then
				' Each pump is drawn below the current end of the link: a circle of radius
				' H_Element/2, a triangle through the circle points at 30, 150 and 270 degrees,
				' and a VerticalPadding stub below. Each pump therefore takes H_Element +
				' VerticalPadding vertically, which is the one depth level DrawNode_Recursive
				' reserves for it.
				For Each pumb As VelmeMex.Piping.Elements.Pump In DirectCast(nodeEL.Payload.ParentRoute, Heating.Elements.PipeRoute).CirculatorPumps
					Dim pumpCenter As gPoint = toPoint.Polar(Angle.DOWN, H_Element / 2)
					Dim pumpCenterDown As gPoint = toPoint.Polar(Angle.DOWN, H_Element)
					Dim pumpCenterDownDown As gPoint = pumpCenterDown.Polar(Angle.DOWN, Settings.VerticalPadding)
					Dim tr As gPoint = pumpCenter.Polar((Angle.DToR(30.0, False)), H_Element / 2)
					Dim tl As gPoint = pumpCenter.Polar((Angle.DToR(150.0, False)), H_Element / 2)
					Dim bottom As gPoint = pumpCenter.Polar((Angle.DToR(270.0, False)), H_Element / 2)
					Dim paddingText As gPoint = pumpCenterDown.Polar(0.0, H_Element / 2 + H_Text2)
					Call _Doc.CreateCircle(True, PenColors.BrightBlue, 0.0, LayerZero, pumpCenter, CDbl(H_Element / 2), False)
					Call _Doc.CreatePline(True, PenColors.BrightBlue, 0.0, LayerZero, New gPoint() {tr, tl, bottom}, Polyline.ClosedFlagArgument.Open, True, Nothing, LineTypes.Continuous, 1, "")
					Dim unitWaterF As String = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterFlowRate, False)
					Dim unitDP As String = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop, False)
					Call _Doc.CreateMultilineText(True, $"{pumb.Name}" & vbCrLf &
															 $"{pumb.Model.Name}" & vbCrLf &
															 String.Format("G/Ge={0:N2}/{1:N2} {2}", pumb.G, pumb.Ge, unitWaterF) & vbCrLf &
															 $"Gmin={String.Format("{0:N2} {1}", pumb.Gmin, unitWaterF)}" & vbCrLf &
															 String.Format("HP/HPe={0:N2}/{1:N2} {2}", pumb.HP, pumb.HPe, unitDP) & vbCrLf &
															 $"HPmin={String.Format("{0:N2} {1}", pumb.HPmin, unitDP)}" & vbCrLf, paddingText, H_Text2, 0.0, 0, penColor,
															 just, just2, LayerZero)
					Call _Doc.CreateLine(True, PenColors.BrightBlue, 0.0, LayerZero, pumpCenterDown, pumpCenterDownDown, LineTypes.Continuous)          '*** Dodadeno za eliminiranje Tiny Line
					' Moving the end point down lets the next pump stack beneath this one.
					toPoint = New gPoint(pumpCenterDownDown)
				Next
			End If
		Next
	End Sub
#End Region

#End Region

#Region "PROPERTIES"
	''' <summary>
	''' A route is reversed exactly when the element's tree root is a heat generator.
	''' </summary>
	Public Overrides Function MustReverseRoute(element As Architectural.Elements.Element) As Boolean
		Return ElementConnectedToHeatGenerator(element)
	End Function
	Public Overrides ReadOnly Property Domain As VelmeMex.Products.Domain
		Get
			Return VelmeMex.Products.Domain.Heating
		End Get
	End Property
#End Region
End Class
