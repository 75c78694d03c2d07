#Region "Imports"

Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Graphs
Imports System.Diagnostics
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel
Imports Debug = System.Diagnostics.Debug

#End Region

''' <summary>Represents the base class for all hydronic trees.</summary>
Public MustInherit Class HydronicTree
    Inherits Graphs.Tree(Of HydronicTree.NodeData)

#Region "Class NodeData"

    ''' <summary>Provides data for the node payload.</summary>
    Public Class NodeData

#Region "Fields"

        ''' <summary>The element of this node. Nothing when it represents a connection between pipe routes</summary>
        Public Element As Element

        ''' <summary>
        ''' The Flat of a root element that implements IBelongsToFlat; Nothing otherwise and for
        ''' all child nodes.
        ''' </summary>
        Public Flat As Flat

        ''' <summary>The pipe fluid. Undefined means that the fluid is calculated</summary>
        Public PipeFluid As PipeRunningFluid

        ''' <summary>
        ''' The route that produced this node; MaxPressureDrop_Recursive and ReverseRoute follow
        ''' it. It is Nothing for root nodes.
        ''' </summary>
        Public ParentRoute As PipeRoute

        ''' <summary>The colection of figures drawn</summary>
        Public Figures As FiguresGroup

        ''' <summary>The top connection point of this node</summary>
        Public TopConnectionPoint As Point

        ''' <summary>The connection point of a subnode with another node from the parent route point</summary>
        Public SubNodeConnectionPoints As New Dictionary(Of TreeNode(Of NodeData), Point)

        ''' <summary>Contains the the bounding box of This Node And all SubNodes</summary>
        ''' <remarks>Has value only for the root node</remarks>
        Public SubTreeBoundingBox As Box

        Public ChildrenBoundingBox As Box

#End Region

#Region "Constructor(s)"

        ''' <summary>
        ''' Root constructor: the fluid is given explicitly and there is no ParentRoute. Flat is
        ''' set only here.
        ''' </summary>
        Public Sub New(ByVal el As Element, ByVal pipefluid As PipeRunningFluid, ByVal flat As Flat)
            Me.Element = el
            Me.PipeFluid = pipefluid
            Me.Flat = flat

            Me.Figures = New FiguresGroup(el)
        End Sub

        ''' <summary>
        ''' Child constructor: the fluid is inherited from the route, which also becomes
        ''' ParentRoute.
        ''' </summary>
        Public Sub New(ByVal parentRoute As PipeRoute, el As Element)
            Me.Element = el
            Me.ParentRoute = parentRoute
            Me.PipeFluid = parentRoute.PipeFluid
            Me.Figures = New FiguresGroup(el)
        End Sub

#End Region

#Region "Properties"

        Public ReadOnly Property BoundingBox As Box
            Get
                Dim bb As Box = New Box()

                bb.ExpandToInclude(New Box(Figures.GetBoundingBox(True)))

                ' Only root nodes have SubTreeBoundingBox, so only their box covers the drawn
                ' subtree. DrawTree uses its width to space the roots.
                If SubTreeBoundingBox IsNot Nothing Then bb.ExpandToInclude(SubTreeBoundingBox)

                Return bb
            End Get
        End Property

        ''' <summary>Returns true when the ElementNode is visible</summary>
        Default Public ReadOnly Property IsStopEndDrawn(ByVal ShowStopEnd As Boolean) As Boolean
            Get
                ' Default property, so a payload can be queried as payload(flag). When stop
                ' ends are shown, every node is drawn.
                If ShowStopEnd Then Return True

                'In case of Pipe fitting the is visible
                If TypeOf Me.Element Is PipeFitting Then
                    Dim fittingTypeStopEnd As PipeFitting = Me.Element

                    ' A hidden stop end is still drawn when its route's riser column holds
                    ' exactly one pipe route. With no riser column it is not drawn.
                    If fittingTypeStopEnd.Type = PipeFitting.FittingType.StopEnd Then
                        ' Check if next node has one PR

                        Return fittingTypeStopEnd.PipeRoute.RiserColumn IsNot Nothing AndAlso _
                                fittingTypeStopEnd.PipeRoute.RiserColumn.PipeRoutes.Count = 1
                    End If
                End If

                ' Any node that is not a stop end fitting is drawn, including one with no
                ' Element.
                Return True
            End Get
        End Property

#End Region

#Region "ToString() and debug"

        Public Overrides Function ToString() As String
            Return Element.Name
        End Function

#End Region

    End Class

#End Region

#Region "Fields"

    Protected _project As IProjectWithPiping
    Protected _PRsExamined As New List(Of PipeRoute)  'Used only to detect loops in the heating circuits
    ''' <summary>
    ''' Elements that already have a node. Finding an upstream element here ends the junction
    ''' pass.
    ''' </summary>
    Protected _ElementsAdded As New List(Of Element)
    ''' <summary>
    ''' Candidates not yet placed. Entries are removed as their nodes are created.
    ''' </summary>
    Protected _ElementsToExamine As New List(Of Element)
    ''' <summary>
    ''' Filled only by FindRootElement_OLD and cleared at each construction.
    ''' </summary>
    Protected _Errors As New List(Of String)

    ''' <summary>
    ''' One list per fluid. Each construction clears only the list of its own fluid.
    ''' </summary>
    Public DCW_DebugPrintList As New List(Of String)
    Public DHW_DebugPrintList As New List(Of String)
    Public DebugPrintList As New List(Of String)
    Public DrawTreeDebugPrintList As New List(Of String)

    ''' <summary>
    ''' Set by DrawTree. DrawMissingNodeShape and DrawPipeFitting draw into it, so DrawTree must
    ''' have run first.
    ''' </summary>
    Protected _Doc As Drawings.Document

#End Region

#Region "Abstract Method(s)"

    Public MustOverride Sub Construct(Optional ByVal CheckNumberOfElements As Boolean = False)

    ''' <summary>Compares two elements so that then the generated tree to has a reasonable layout</summary>
    Public MustOverride Function ElementComparison(ByVal x As Element, ByVal y As Element) As Integer

    ''' <summary>Get the downstream PipeRoutes where one node children are to be created.
    ''' When pipefluid = undefined the fluid is calculated.
    ''' </summary>
    ''' <param name="ParentNode">The parent node.</param>
    ''' <param name="fluidType">The fluid type. When undefined the fluid is calculated.</param>
    Public MustOverride Function GetParentNodePipeRoutes(ByVal ParentNode As TreeNode(Of NodeData), Optional ByVal fluidType As PipeRunningFluid = PipeRunningFluid.Undefined) As List(Of PipeRoute)

    ''' <summary>The domain of the HydronicTree. When Undefined then the Domains of parent and children are the same.</summary>
    Public MustOverride ReadOnly Property Domain As Domain

    ''' <summary>True when the current element is to be be treated as it's stated descendant.
    ''' This is the case of the root node or nodes ajasent to it. Example is the '2-StopEnd' element of a Radiator in Case 1031
    ''' <remarks>See the current PR and it's parent PrRoute. They are both from the same element and </remarks></summary>
    Public MustOverride Function MustReverseRoute(ByVal element As Element) As Boolean

#End Region

#Region "Constructor(s)"

    ''' <summary>Initializes this instance.</summary>
    Public Sub New(ByVal project As IProjectWithPiping, Optional ByVal CheckNumberOfElements As Boolean = False)
        Me._project = project
    End Sub

#End Region

#Region "Construction"

    ''' <summary>Constructs the hydronic tree.</summary>
    ''' <remarks>
    ''' Even that the hydronic tree should comply to various standards (i.e. EN 15500-1) that 
    ''' notes that a (heating) circuit can have a valve at it's beginning, still the tree we
    ''' will construct so any regular flow balancing valve with obviously the intension of
    ''' flow state control of a heating circuit can not pass between two pipe routes.
    ''' Valves installed to make load shedding functionality to control 2/3 boilers located 
    ''' in a different heating generator room will be allowed to exist between two pipe routes.
    ''' When two pipe routes are connected with a 'Special' valves then the algorithm will
    ''' make decision depending on the application.
    ''' Rule for valves (also for other elements):
    '''    If part of the valve is belongs to a pipe route then the element belongs only
    '''        to the downstream pipe route. (rule will be similar to a fitting)
    '''    when it partly belongs to more that one pipe route then it can belong
    '''        to more that one pipe route.
    ''' </remarks>
    Public Sub ConstructHydronicTree(ByVal pipefluid As PipeRunningFluid, Optional ByVal CheckNoOfConnectableElements As Boolean = False)

#Region "Local Variables"

        Dim rootCandidates As List(Of Element)

#End Region

#Region "Case 31 has more than 450 Connectable Elements - Dont't construct"

        ' Case 31 has more than 450 elements and constructing and drawing the hydronic tree lasts too long
        If _project.ApplicationID = Applications.IDs.HVAC Then
            ' The limit applies only in HVAC and only when asked. Returning here leaves the
            ' working lists and any nodes from an earlier run untouched.
            If CheckNoOfConnectableElements Then
                Dim element_count As Integer = _project.Building.Elements.OfType(Of IPipeConnectableElement)().Count()

                If element_count > 450 Then Return
            End If
        End If

#End Region

#Region "Initialize Variables"

        ' The instance is reused per fluid, so per-run state is cleared here. Nothing in this
        ' method removes tree nodes that were already added.
        _PRsExamined.Clear()
        _ElementsAdded.Clear()
        _ElementsToExamine.Clear()
        _Errors.Clear()

#End Region

#Region "Debug Print header"

        StartDebugPrint(pipefluid)

#End Region

#Region "rootCandidates"

        ' Find the root elements by creating a list of elements for which generates the root node of the tree
        rootCandidates = New List(Of Element)()

        For Each pce In _project.Building.Elements.OfType(Of IPipeConnectableElement)().ToList()

            Dim el As Element = pce

            Select Case pce.GetHydronicNodeType(pipefluid)
                Case HydronicNodeTypes.NotConsider
                    'nop

                Case HydronicNodeTypes.Generator
                    rootCandidates.Add(el)

                Case HydronicNodeTypes.Junction
                    ' These are exact type tests. A subclass of Manifold falls to the Else
                    ' branch, and a subclass of Pump under Union is not examined at all.
                    If pce.GetType Is GetType(Manifold) Then
                        _ElementsToExamine.Add(el)

                    ElseIf pce.GetType Is GetType(PipeFitting) Then
                        ' When (at least) the fluid type is same and PRoutes are more than one
                        If DirectCast(el, PipeFitting).PipeFluid = pipefluid Then
                            _ElementsToExamine.Add(el)
                        End If

                    Else
                        _ElementsToExamine.Add(el)
                    End If
                Case HydronicNodeTypes.Union
                    If pce.GetType Is GetType(Pump) Then
                        _ElementsToExamine.Add(el)

                    ElseIf pce.GetType Is GetType(PipeFitting) Then
                        ' A fitting with exactly one distinct route sits inside that route and
                        ' does not connect routes.
                        If DirectCast(el, PipeFitting).PipeFluid = pipefluid AndAlso pce.GetDistinctPipeRoutes().Count <> 1 Then
                            _ElementsToExamine.Add(el)
                        End If

                    End If

                Case HydronicNodeTypes.StopEnd
                    If pce.GetType Is GetType(PipeFitting) Then
                        If DirectCast(el, PipeFitting).PipeFluid = pipefluid Then
                            _ElementsToExamine.Add(el)
                        End If
                    End If

                ' Node types not listed above are always examined, whatever their fluid.
                Case Else
                    _ElementsToExamine.Add(el)

            End Select
        Next
#End Region

#Region "Create root node"

        'elements to start with:
        ' Heat Generators - they can not have Parent Pipes routes
        For Each el In rootCandidates
            Dim rootPipeFlat As Flat = Nothing

            If TypeOf el Is IBelongsToFlat Then
                Dim el_IBelongsToFlat As IBelongsToFlat = TryCast(el, IBelongsToFlat)

                rootPipeFlat = el_IBelongsToFlat.Flat
            End If

            Dim newNode As TreeNode(Of NodeData) = MyBase.AddNode(New NodeData(el, pipefluid, rootPipeFlat))

            ' Marked before recursing so that the loop checks further down see it.
            _ElementsAdded.Add(el)

            CreateSubNodes_Recursive(newNode, pipefluid)
        Next

#End Region

#Region "Add remaining Junction nodes"

        ' This special addNode code is to avoid creating sub trees in case of loops

        _ElementsToExamine.Sort(AddressOf ElementComparison)

        ' Only the first entry is handled per pass, so the sort order decides which upstream
        ' element becomes the next root. Each new root's recursion removes the elements it
        ' reaches from the list, and that is what lets the loop end.
        While _ElementsToExamine.Count > 0
            Dim el As Element = _ElementsToExamine(0)

            ' Find the root node
            Dim rootElement As Element = GetParentElement(el, pipefluid)

            ' Exit While ends the whole pass, not just this entry, so the remaining entries
            ' get no root of their own.
            If _ElementsAdded.Contains(rootElement) Then
                Exit While
            End If

            Dim rootPipeFlat As Flat = Nothing

            If TypeOf rootElement Is IBelongsToFlat Then
                Dim el_IBelongsToFlat As IBelongsToFlat = TryCast(rootElement, IBelongsToFlat)

                rootPipeFlat = el_IBelongsToFlat.Flat
            End If

            Dim newNode As TreeNode(Of NodeData) = MyBase.AddNode(New NodeData(rootElement, pipefluid, rootPipeFlat))

            _ElementsAdded.Add(rootElement)

            _ElementsToExamine.Remove(rootElement)

            CreateSubNodes_Recursive(newNode, pipefluid)

        End While
#End Region

#Region "Show Errors"

        If _Errors.Any() Then
            If TSystem.UnitTestsUtil.InUnitTests OrElse Debugger.IsAttached Then
            End If
        End If

#End Region

#Region "Debug Print header"

        EndDebugPrint(pipefluid)

#End Region

    End Sub

    ''' <summary>CreateSubNodes.</summary>
    Public Sub CreateSubNodes_Recursive(ByVal ParentNode As TreeNode(Of NodeData), ByVal pipefluid As PipeRunningFluid)

#Region "Local Variables"

        Dim pipeRoutes As List(Of PipeRoute)

#End Region

#Region "Get Pipe Routes downstream"

        pipeRoutes = GetParentNodePipeRoutes(ParentNode, pipefluid)

        ' With no downstream routes the node stays a leaf.
        If pipeRoutes.Count = 0 Then
            Exit Sub
        End If

#End Region

#Region "Debug Print header"

        UpdateDebugPrint(ParentNode, pipefluid, pipeRoutes)

#End Region

#Region "Add Child Nodes"

        For Each pr In pipeRoutes

            ' Routes without a ToElement add no node.
            If pr.ToElement Is Nothing Then Continue For

            'Add the node to the tree if it has not been added
            If pr.RouteType = PipeRoute.RouteTypes.RiserBranch Then

                ' AndAlso binds tighter than OrElse, so a riser branch already examined is
                ' always skipped, while an already added ToElement is skipped only when Domain
                ' is Cooling. In other domains the same element can get a second node.
                If _PRsExamined.Contains(pr) OrElse _ElementsAdded.Contains(pr.ToElement) AndAlso Domain = Domain.Cooling Then
                    ' This is an ERROR in DesignData: A riser column contains error and the generated hydronic tree contains loop(s) 

                    Dim loopLog As List(Of String) = If(pipefluid = PipeRunningFluid.DomesticColdWater, DCW_DebugPrintList, If(pipefluid = PipeRunningFluid.DomesticHotWater, DHW_DebugPrintList, DebugPrintList))
                    loopLog.Add($"   --> ERROR : _PRsExamined.Contains(pr={pr.Name})")
                    loopLog.Add($"   --> ERROR : Loop detected at CurrentNode={ParentNode.Payload.Element.Name}:{vbCrLf} '{pr.Name}")

                    Continue For
                End If

                ' Both are recorded before recursing, so if the recursion reaches this route
                ' again the check above stops it instead of recursing forever.
                _PRsExamined.Add(pr)
                _ElementsAdded.Add(pr.ToElement)

                ' Remove from _ElementsToExamine if exists
                _ElementsToExamine.Remove(pr.ToElement)

                Dim newNode As TreeNode(Of NodeData) = ParentNode.AddNode(New NodeData(pr, pr.ToElement))
                'Add sub nodes
                CreateSubNodes_Recursive(newNode, pipefluid)

            Else

                ' Non-riser routes are not recursed into. Their loop elements become one
                ' chain: the first hangs under ParentNode and each later one under the
                ' previous, all with pr as ParentRoute. Nothing below the last chain element
                ' is expanded.
                Dim ElementsToCreateASubNode As ExtendedList(Of IPipeConnectableElement) = pr.LoopElements
                Dim currentnode As TreeNode(Of NodeData) = ParentNode

                While ElementsToCreateASubNode.Count > 0
                    _ElementsAdded.Add(ElementsToCreateASubNode(0))

                    _ElementsToExamine.Remove(ElementsToCreateASubNode(0))

                    currentnode = currentnode.AddNode(New NodeData(pr, ElementsToCreateASubNode(0)))

                    ElementsToCreateASubNode.RemoveAt(0)
                End While

            End If
        Next

#End Region

    End Sub

    'Returns always non Nothing element (can be the same as of the parameter), never zero, It can be a splitter too
    Private Function FindRootElement_OLD(ByVal element As Element) As Element
        Dim pr As PipeRoute = Nothing

        Dim pce As IPipeConnectableElement = TryCast(element, IPipeConnectableElement)

        If pce IsNot Nothing Then
            Dim prs As IEnumerable(Of PipeRoute) = pce.GetDistinctPipeRoutes()

            If prs.Count > 0 Then pr = prs(0)
        End If

        If pr IsNot Nothing Then
            Dim previosPRs As New List(Of PipeRoute)

            ' previosPRs guards against a cycle of PreviousFlowPipeRoute links. On a repeat
            ' the walk stops and an error is recorded.
            While pr.PreviousFlowPipeRoute IsNot Nothing
                If previosPRs.Contains(pr) Then
                    ' This is an ERROR in DesignData: A riser column contains error and the generated hydronic tree contains loop(s)

                    _Errors.Add("Loop detected at branch: '" & pr.Name & "'   '" & pr.FromToText & "'")

                    Exit While
                End If

                previosPRs.Add(pr)

                pr = pr.PreviousFlowPipeRoute
            End While

            ' Returns the start of the topmost route reached, or element when that route has
            ' no start.
            If pr.FromElement IsNot Nothing Then Return pr.FromElement
        End If

        Return element
    End Function

    Public Function GetParentElement(element As Element, pipefluid As PipeRunningFluid) As Element

        Dim pce As IPipeConnectableElement = TryCast(element, IPipeConnectableElement)
        If pce Is Nothing Then
            Return element
        End If

        ' Nothing routes are dropped before the loop.
        Dim prs As List(Of PipeRoute) = pce.GetDistinctPipeRoutes().Where(Function(pr) pr IsNot Nothing).ToList()

        For Each pr As PipeRoute In prs
            ' In PipingCATIA5 the fluid is ignored, and the first route without a ToElement
            ' ends the search with element itself.
            If Applications.Application.Current.Id = Applications.IDs.PipingCATIA5 Then
                ' Fluid type does not matter
                If pr.ToElement Is Nothing Then
                    Return element
                End If

                If pr.ToElement.Equals(element) Then
                    Return pr.FromElement
                End If
            Else
                ' The first route of this fluid that ends at element wins, and its FromElement
                ' is the parent.
                If pr.PipeFluid = pipefluid AndAlso pr.ToElement IsNot Nothing AndAlso pr.ToElement.Equals(element) Then Return pr.FromElement
            End If
        Next

        ' With no incoming route of this fluid, the element is its own parent.
        Return element
    End Function

    ''' <summary>Finds the root element - it can be the root 'Heat generator' or the Splitter that's the root node listed in _RootNodes.
    ''' <remarks>Produces wrong results when called with param-1 as 'current pr'. Thit forces us all functions that call this one (except the one already calling it) to be updated as well </remarks></summary>
    Public Function FindRootElement(pr As PipeRoute) As Element

        If pr.FromElement IsNot Nothing Then
            ' GetParentElement of the route's start must already be a node of this tree. The
            ' node found holds that same element, so the lookup only confirms that it is in
            ' the tree.
            Dim node As TreeNode(Of NodeData) = FindNode(GetParentElement(pr.FromElement, pr.PipeFluid))
            Return node.Payload.Element
        End If

        ' A route without a FromElement has no root.
        Return Nothing
    End Function

#End Region

#Region "Reverse Route"

    ''' <summary>
    ''' Reverses the rout. 
    ''' Reverse yourself and all your parent routes if any.
    ''' </summary>
    ''' <param name="PR">The pr.</param>
    ''' <returns></returns>
    Public Function ReverseRoute(ByVal PR As PipeRoute) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)

        ' FindNode matches on ParentRoute, so a route that produced no node returns an empty
        ' list.
        Dim currentnode As TreeNode(Of NodeData) = FindNode(PR)
        If currentnode Is Nothing Then
            Return changes
        End If

        'Find the root node
        Dim fatherNode As TreeNode(Of NodeData) = currentnode.GetRootNode
        ' The match is on the type name, so any element type whose name contains HeatGenerator
        ' blocks the reverse. Routes under such a root are never reversed; under a debugger
        ' this throws instead of returning an empty list.
        If fatherNode.Payload.Element.GetType.Name.Contains("HeatGenerator") Then
            If Debugger.IsAttached Then
                Throw New Exception(String.Format("Pipe route: '{0}' is connected to heat generator: '{1}'", PR.Name, fatherNode.Payload.Element.Name))
            End If

            Return changes
        End If

        ' The route's own changes come first, then those of each ancestor's ParentRoute from
        ' the nearest upward. The root has no ParentRoute and adds nothing. Changes are only
        ' collected; the caller applies them.
        changes.AddRange(PR.GetReverseChanges())

        Dim parentNode As TreeNode(Of NodeData) = currentnode.Parent
        While parentNode IsNot Nothing
            If parentNode.Payload.ParentRoute IsNot Nothing Then
                changes.AddRange(parentNode.Payload.ParentRoute.GetReverseChanges())
            End If

            parentNode = parentNode.Parent
        End While

        Return changes
    End Function

#End Region

#Region "Debug Print"

    Private Sub StartDebugPrint(ByVal pipefluid As PipeRunningFluid)

        Select Case pipefluid
            Case PipeRunningFluid.DomesticColdWater
                DCW_DebugPrintList.Clear()

            Case PipeRunningFluid.DomesticHotWater
                DHW_DebugPrintList.Clear()

            Case Else
                DebugPrintList.Clear()
        End Select


        Select Case pipefluid
            Case PipeRunningFluid.DomesticColdWater
                DCW_DebugPrintList.Add($"Piping.HydronicTree.ConstructHydronicTree({pipefluid}) started: ")


            Case PipeRunningFluid.DomesticHotWater
                DHW_DebugPrintList.Add($"Piping.HydronicTree.ConstructHydronicTree({pipefluid}) started:")

            Case Else
                DebugPrintList.Add($"Piping.HydronicTree.ConstructHydronicTree({pipefluid}) started")
        End Select


    End Sub

    Private Sub EndDebugPrint(ByVal pipefluid As PipeRunningFluid)
        Select Case pipefluid
            Case PipeRunningFluid.DomesticColdWater
                DCW_DebugPrintList.Add($"Construct( {pipefluid})  ended")

            Case PipeRunningFluid.DomesticHotWater
                DHW_DebugPrintList.Add($"Construct( {pipefluid})  ended")


            Case Else
                DebugPrintList.Add($"Construct( {pipefluid})  ended")
        End Select

    End Sub

    Private Sub UpdateDebugPrint(ByVal ParentNode As TreeNode(Of NodeData), ByVal pipefluid As PipeRunningFluid, ByVal pipeRoutes As List(Of PipeRoute))

        Select Case pipefluid
            Case PipeRunningFluid.DomesticColdWater
                DCW_DebugPrintList.Add($"  CreateSubNodes_Recursive({ParentNode.Payload.Element?.Name })")
                pipeRoutes.ForEach(Sub(pr)
                                       DCW_DebugPrintList.Add($"      - {pr.Name} {pr.FromElement.Name}, {pr.ToElement?.Name}")
                                   End Sub)
            Case PipeRunningFluid.DomesticHotWater
                DHW_DebugPrintList.Add($"  CreateSubNodes_Recursive({ParentNode.Payload.Element?.Name })")
                pipeRoutes.ForEach(Sub(pr)
                                       DHW_DebugPrintList.Add($"      - {pr.Name} {pr.FromElement.Name}, {pr.ToElement?.Name}")
                                   End Sub)
            Case Else
                DebugPrintList.Add($"  CreateSubNodes_Recursive({ParentNode.Payload.Element.Name })")
                pipeRoutes.ForEach(Sub(pr)
                                       DebugPrintList.Add($"      - {pr.Name} {pr.FromElement.Name}, {pr.ToElement?.Name}")
                                   End Sub)
        End Select

    End Sub

#End Region

#Region "Properties & Methods"

    Public Function FindNodeUsingFluid(ByVal element As Element, ByVal pipefluid As PipeRunningFluid, ByVal Optional currentNode As TreeNode(Of NodeData) = Nothing) As TreeNode(Of NodeData)
        Dim node As TreeNode(Of NodeData) = Nothing

        If currentNode Is Nothing Then
            'Lookup into root nodes
            For Each n As TreeNode(Of NodeData) In RootNodes
                ' Root nodes match only with the same fluid. Sub nodes with a Nothing Element
                ' are not matched but are still searched below.
                If n.Payload.Element Is element AndAlso n.Payload.PipeFluid = pipefluid Then
                    Return n
                End If

                node = FindNodeUsingFluid(element, pipefluid, n)

                If node IsNot Nothing Then Return node
            Next

        Else
            For Each n As TreeNode(Of NodeData) In currentNode.SubNodes
                If n?.Payload?.Element IsNot Nothing Then
                    If n?.Payload?.Element Is element AndAlso n?.Payload?.PipeFluid = pipefluid Then
                        Return n
                    End If
                End If

                node = FindNodeUsingFluid(element, pipefluid, n)

                If node IsNot Nothing Then Return node
            Next
        End If

        Return node
    End Function

    Public Function FindNode(ByVal element As Element, ByVal Optional currentNode As TreeNode(Of NodeData) = Nothing) As TreeNode(Of NodeData)
        Dim node As TreeNode(Of NodeData) = Nothing

        If currentNode Is Nothing Then
            'Lookup into root nodes
            For Each n As TreeNode(Of NodeData) In RootNodes
                ' The search is depth-first and by reference, so an element that appears in
                ' several places returns the first one reached.
                If n.Payload.Element Is element Then
                    Return n
                End If

                node = FindNode(element, n)


                If node IsNot Nothing Then Return node
            Next
        Else
            For Each n As TreeNode(Of NodeData) In currentNode.SubNodes
                If n?.Payload?.Element IsNot Nothing Then
                    If n?.Payload?.Element Is element Then
                        Return n
                    End If
                End If

                node = FindNode(element, n)


                If node IsNot Nothing Then Return node
            Next
        End If

        Return node
    End Function

    ''' <summary>Tests whether there is a 'connection' path from a to b. 
    ''' A connection path means that when we follow the flow path we reach our target node b.</summary>
    Public Function FindNode(pipeRoute As PipeRoute, Optional currentNode As TreeNode(Of NodeData) = Nothing) As TreeNode(Of NodeData)
        Dim node As TreeNode(Of NodeData) = Nothing

        If currentNode Is Nothing Then
            'Lookup into root nodes
            For Each n As TreeNode(Of NodeData) In RootNodes
                ' A Nothing pipeRoute matches the first root node, because root nodes are
                ' built without a ParentRoute.
                If n.Payload.ParentRoute Is pipeRoute Then
                    Return n
                End If

                node = FindNode(pipeRoute, n)


                If node IsNot Nothing Then Return node
            Next
        Else
            For Each n As TreeNode(Of NodeData) In currentNode.SubNodes
                ' For a route whose loop elements formed a chain, the topmost node of the
                ' chain is found first.
                If n.Payload.ParentRoute Is pipeRoute Then
                    Return n
                End If

                node = FindNode(pipeRoute, n)


                If node IsNot Nothing Then Return node
            Next
        End If

        Return Nothing
    End Function

#End Region

#Region "AreConnected()"

    ''' <remarks></remarks>
    Public Function AreConnected(element1 As Element, element2 As Element, Optional ByRef father As Element = Nothing) As Boolean
        Dim root1 As TreeNode(Of NodeData) = FindNode(element1)

        Dim root2 As TreeNode(Of NodeData) = FindNode(element2)

        ' Both elements must be nodes of the tree. Connected means sharing one root node, and
        ' father is then that root's element; otherwise father is reset to Nothing.
        If root1 Is Nothing OrElse root2 Is Nothing Then
            Return False
        Else
            root1 = root1.GetRootNode()

            root2 = root2.GetRootNode()

            If root1 Is root2 Then
                father = root1.Payload.Element
                Return True
            End If
        End If

        ' Temporary solution : For the moment we cannot concider cases when to pipe routes can be attached trough a valve which on it's diamter at DN20
        father = Nothing
        Return False
    End Function

    Public Overridable Function CanConnectPipes(ByVal pipe1 As ConnectionPipe, ByVal pipe2 As ConnectionPipe) As Boolean
        ' The base allows every pair; subclasses narrow it.
        Return True
    End Function

#End Region

#Region "GetAll..."
    ''' <summary>Returns all pipe routes in a given tree.
    ''' </summary>
    Public Overloads Function GetAllPipeRoutesInTree(rootelement As Element) As ExtendedList(Of PipeRoute)
        Dim pRoutes As New ExtendedList(Of PipeRoute)

        ' rootelement must be a node of this tree. Each route is listed once, in the order
        ' first met.
        Dim currentnode As TreeNode(Of NodeData) = FindNode(rootelement)

        For Each n In currentnode.GetAllNodesRecursively()
            If n.Payload.ParentRoute IsNot Nothing Then
                If Not pRoutes.Contains(n.Payload.ParentRoute) Then
                    pRoutes.Add(n.Payload.ParentRoute)
                End If
            End If
        Next

        Return pRoutes
    End Function

    ''' <summary>Returns the maximum pressure drop.</summary>
    Public Function MaxPressureDrop(ByVal element As Element) As Double
        ' element must be a node of this tree.
        Dim Node As TreeNode(Of NodeData) = FindNode(element)

        Dim maxPD As Double = MaxPressureDrop_Recursive(Node)

        Return maxPD
    End Function

    ''' <summary>
    ''' Gives the worst branch from this node down: the largest child result plus this node's
    ''' own route drop. Example: child A with PD_FO 2 over grandchild B with PD_FO 3, and leaf
    ''' child C with PD_FO 4, give max(2 + 3, 4) = 5 at the root. A root adds nothing because it
    ''' has no ParentRoute.
    ''' </summary>
    Public Overridable Function MaxPressureDrop_Recursive(ByVal Node As TreeNode(Of NodeData)) As Double
        Dim maxPD As Double = 0

        For Each n In Node.SubNodes
            maxPD = Math.Max(maxPD, MaxPressureDrop_Recursive(n))
        Next

        If Node.Payload.ParentRoute IsNot Nothing Then
            maxPD += Node.Payload.ParentRoute.PD_FO
        End If

        Return maxPD
    End Function

    ''' <summary>Checks if there are any Domestic Hot Water nodes under an element that starts a given column of name ColumnName</summary>
    Public Function CheckIfAnyDHWNodesOfARiserColumn(ByVal ColumnName As String) As Boolean

        ' Scans every root, not only one tree.
        For Each n In GetAllNodesRecursively()
            If n.Payload.PipeFluid = PipeRunningFluid.DomesticHotWater AndAlso (TypeOf n.Payload.Element Is PipeFitting) Then
                Dim fitting As PipeFitting = DirectCast(n.Payload.Element, PipeFitting)
                If fitting.RiserColumn IsNot Nothing AndAlso fitting.RiserColumn.Name = ColumnName Then Return True
            End If
        Next

        Return False
    End Function

    Public Function GetElementsInConnectionOrder(Optional ByVal elementTypesFilter As Type() = Nothing) As IList(Of Element)
        'Retrieve the elements of each node

        Dim TheList As New List(Of Element)

        For Each n In GetAllNodesRecursively()
            If IsObjectInTypesFilter(n.Payload.Element, elementTypesFilter) Then
                TheList.Add(n.Payload.Element)
            End If
        Next

        Return TheList

    End Function

    Private Function IsObjectInTypesFilter(ByVal obj As Object, typesFilter As Type()) As Boolean
        ' No filter, or an empty one, accepts every node, including nodes with no Element.
        If typesFilter Is Nothing OrElse typesFilter.Length = 0 Then
            Return True
        End If

        For Each t As Type In typesFilter
            ' IsAssignableFrom lets subclasses and implemented interfaces pass. With a filter,
            ' every node must have an Element.
            If t.IsAssignableFrom(obj.GetType) Then
                Return True
            End If
        Next

        Return False
    End Function
#End Region

#Region "Tree View"



    Public Sub LoadTreeView(ByVal tree As TreeView, Optional ByVal appendToNode As TreeNode = Nothing)
        If tree.ImageList Is Nothing Then
            tree.ImageList = New ImageList
            tree.ImageList.ColorDepth = ColorDepth.Depth32Bit
        End If

        With tree.ImageList
            ' Each image is added only when its key is missing, so repeated loads reuse one
            ' ImageList. GetElementIcon must return these keys.
            If Not .Images.ContainsKey("Folder") Then .Images.Add("Folder", Imaging.Utils.GetImage("Common\folder_16.png"))
            If Not .Images.ContainsKey("Radiator") Then .Images.Add("Radiator", Imaging.Utils.GetImage("Common\radiator.png"))
            If Not .Images.ContainsKey("FCU") Then .Images.Add("FCU", Imaging.Utils.GetImage("Common\fancoilunit.png"))
            If Not .Images.ContainsKey("DHW") Then .Images.Add("DHW", Imaging.Utils.GetImage("common\boiler.png"))
            If Not .Images.ContainsKey("HeatGenerator") Then .Images.Add("HeatGenerator", Imaging.Utils.GetImage("heating\heatpump_16.png")) ' heat pump icon looks good as represensing all heat genrators
            If Not .Images.ContainsKey("UCircuit") Then .Images.Add("UCircuit", Imaging.Utils.GetImage("Heating\floorheating_16.png"))
            If Not .Images.ContainsKey("Manifold") Then .Images.Add("Manifold", Imaging.Utils.GetImage("Heating\collector_16.png"))
            If Not .Images.ContainsKey("MainManifold") Then .Images.Add("MainManifold", Imaging.Utils.GetImage("common\collector_boiler_room_16.png"))
            If Not .Images.ContainsKey("PipeT") Then .Images.Add("PipeT", Imaging.Utils.GetImage("Heating\pipe_t_16.png"))
            If Not .Images.ContainsKey("PipeStopEnd") Then .Images.Add("PipeStopEnd", Imaging.Utils.GetImage("Heating\pipe_stop_end_16.png"))
        End With


        Dim TreeViewNodes As List(Of TreeNode) = GetTreeViewNodes()

        ' This must run after GetTreeViewNodes has finished, because GetTreeViewNodes reads
        ' each Tag as TreeNode(Of NodeData) to find the children.
        For Each n In TreeViewNodes
            SetTreeNodesElementsToTag(n)
        Next

        If appendToNode Is Nothing Then
            tree.BeginUpdate()

            tree.Nodes.Clear()

            tree.Nodes.AddRange(TreeViewNodes.ToArray)

            tree.EndUpdate()
        Else
            ' Appending does not clear appendToNode, so a repeated call adds the nodes again.
            appendToNode.Nodes.AddRange(TreeViewNodes.ToArray())
        End If


        ' Expands the whole control, also when appending to one node.
        tree.ExpandAll()


    End Sub


    ''' <summary>Sets the elements that these node represent to Tag property. Done at the end when all nodes are created</summary>
    Private Sub SetTreeNodesElementsToTag(ByVal node As TreeNode)
        ' While nodes are built, Tag holds the TreeNode(Of NodeData); only here is it swapped
        ' for the element. A Tag of any other type fails the cast, so this must run once per
        ' node. A Nothing Tag is left as is.
        Dim nd As NodeData = CType(node.Tag, TreeNode(Of NodeData))?.Payload

        If nd IsNot Nothing Then
            node.Tag = nd.Element
        End If

        For Each n As TreeNode In node.Nodes
            SetTreeNodesElementsToTag(n)
        Next

    End Sub

    ''' <summary>Gets all FirstRelatedFolderNode TreeNodes</summary>
    ''' <remarks></remarks>
    Public Function GetTreeViewNodes(Optional ByVal n As TreeNode = Nothing) As List(Of TreeNode)
        Dim tn As List(Of TreeNode) = New List(Of TreeNode)

        If n Is Nothing Then
            ' Top-level entries come only from GetUnconnectedNodes. The base returns none, so
            ' a subclass must supply them, with the TreeNode(Of NodeData) in Tag, for children
            ' to be built.
            tn.AddRange(GetUnconnectedNodes)
        Else
            ' Add List of PipeROutes
            Dim currentNodeData As TreeNode(Of NodeData) = CType(n.Tag, TreeNode(Of NodeData))

            'Add SubNodes of the given rootNode
            For Each sn As TreeNode(Of NodeData) In currentNodeData.SubNodes
                Dim n1 As New TreeNode(GetElementNodeText(sn.Payload.Element))
                n1.ImageKey = GetElementIcon(sn.Payload.Element)
                n1.SelectedImageKey = GetElementIcon(sn.Payload.Element)
                n1.Tag = sn
                tn.Add(n1)

                ' Recurses through n1, whose Tag still holds sn at this point.
                n1.Nodes.AddRange(GetTreeViewNodes(n1).ToArray)
            Next

        End If

        Return tn
    End Function

    Protected Overridable Function GetUnconnectedNodes() As TreeNode()
        Dim list As New List(Of TreeNode)

        Return list.ToArray
    End Function

    Protected Overridable Function GetElementIcon(ByVal e As Object) As String
        If TypeOf e Is PipeFitting Then
            If DirectCast(e, PipeFitting).IsStopEnd Then
                Return "PipeStopEnd"
            Else
                Return "PipeT"
            End If
        End If

        ' An empty key leaves the node without an icon.
        Return String.Empty
    End Function

    Protected Overridable Function GetElementNodeText(ByVal element As Element) As String
        Return String.Empty
    End Function

#End Region

#Region "DrawTree"

    Public Sub DrawTree(ByVal doc As Drawings.Document, ByVal pipefluid As PipeRunningFluid, Optional ByVal UniqueRootNode As TreeNode(Of NodeData) = Nothing)
        Me._Doc = doc
        ' Redraw stays off until all roots are drawn.
        _Doc.DisableRedraw = True

        _Doc.ClearEntities(False)

        DrawTreeDebugPrintList.Clear()

        If UniqueRootNode Is Nothing Then
            Debug.Print($"HydronicTree.DrawTee( ,{pipefluid}, UniqueRootNode=Nothing) Started ...")
            DrawTreeDebugPrintList.Add($"HydronicTree.DrawTee( ,{pipefluid}, UniqueRootNode=Nothing) Started ...")
        Else
            Debug.Print($"HydronicTree.DrawTee( ,{pipefluid}, {UniqueRootNode?.Payload.Element?.Name}) Started ...")
            DrawTreeDebugPrintList.Add($"HydronicTree.DrawTee( ,{pipefluid}, {UniqueRootNode?.Payload.Element?.Name}) Started ...")
        End If
        Dim CurrentX As Double = 0
        Dim CurrentY As Double = 0
        Dim CurrentYFirstRootNode As Double = 0
        Dim UnconnectedNodes As New List(Of TreeNode(Of NodeData))

        Dim PreviousRootNode As TreeNode(Of NodeData) = Nothing

        For Each n As TreeNode(Of NodeData) In RootNodes
            ' Skip the root node (used when the drawing is printed in main forms or as a preview)
            If UniqueRootNode IsNot Nothing Then
                ' With UniqueRootNode given, only that root is drawn.
                If Not n.Equals(UniqueRootNode) Then Continue For
            End If

            ' Roots of other fluids are skipped, so one document shows one fluid.
            If n.Payload.PipeFluid = pipefluid Then
                ' Roots without sub nodes are held back and drawn afterwards in their own row.
                If n.SubNodes.Count = 0 Then
                    UnconnectedNodes.Add(n)
                Else
                    If PreviousRootNode IsNot Nothing Then
                        ' Each root starts to the right of the previous root's whole subtree.
                        ' Example: widths 120 and 80 with Dx_Between 20 place the first three
                        ' roots at x = 0, 140 and 240. BoundingBox is read after
                        ' DrawNode_Recursive, so it already includes the drawn figures.
                        CurrentX += PreviousRootNode.Payload.BoundingBox.Width + Dx_Between
                    End If

                    DrawNode_Recursive(n, 0, CurrentX, pipefluid)
                    ' Trees grow downward, so Bottom is negative. Its absolute value is the
                    ' depth, and the largest one is kept.
                    CurrentY = Math.Max(Math.Abs(n.Payload.BoundingBox.Bottom), CurrentY)

                    If PreviousRootNode Is Nothing Then CurrentYFirstRootNode = n.Payload.BoundingBox.Left

                    PreviousRootNode = n
                End If
            End If
        Next

        'Draw Unconnected nodes
        CurrentX = CurrentYFirstRootNode
        PreviousRootNode = Nothing
        For Each n In UnconnectedNodes
            If PreviousRootNode IsNot Nothing Then
                CurrentX += PreviousRootNode.Payload.BoundingBox.Width + Dx_Between
            End If

            ' Unconnected roots are drawn one row below the deepest connected tree. Example:
            ' CurrentY 95, H_Element 10 and Dy_Between 5 give 95 / 15 = 6.33, which CInt
            ' rounds to 6, so the row is 7. CInt rounds halves to even, so 6.5 also gives 6.
            DrawNode_Recursive(n, CInt(CurrentY / (H_Element + Dy_Between)) + 1, CurrentX, pipefluid)

            PreviousRootNode = n
        Next

        Debug.Print("DrawTee() Ended")
        _Doc.DisableRedraw = False
    End Sub

    'Drawing Settings
    Protected ReadOnly Property Settings As HydronicTreeSettings
        Get
            ' Read on every access, so layout sizes follow the current project settings.
            Return _project.HydronicTreeSettings
        End Get
    End Property

    ''' <summary>
    ''' The base draws nothing. Overrides fill Figures, TopConnectionPoint and, for roots,
    ''' SubTreeBoundingBox, which DrawTree then reads.
    ''' </summary>
    Protected Overridable Sub DrawNode_Recursive(ByVal n As TreeNode(Of NodeData), ByVal Depth As Integer, ByVal xOffset As Double, Optional ByVal pipefluid As PipeRunningFluid = PipeRunningFluid.Undefined)

    End Sub

    Public Sub DrawMissingNodeShape(ByVal n As TreeNode(Of NodeData))
        ' The text centre sits half an element below the top, which is also the centre of the
        ' shape.
        Dim ptTextLocalInsertPoint As Point = n.Payload.TopConnectionPoint.PolarDown(H_Element / 2)

        Dim p1 As Point = ptTextLocalInsertPoint.PolarUp(H_Element / 2)

        ' The triangle has its apex at TopConnectionPoint. A side of H_Element / sin 60° at
        ' 240° drops exactly H_Element, so the triangle is equilateral with height H_Element.
        ' Example: H_Element 10 gives sides of about 11.55.
        Dim p2 As Point = p1.Polar(4 * Math.PI / 3, H_Element / Math.Sin(Math.PI / 3))

        Dim p3 As Point = p2.PolarRight(H_Element / Math.Sin(Math.PI / 3))

        n.Payload.Figures.AddFigure(_Doc.CreatePline(True, PenColors.LtGray, 0, "0", {p1.TogPoint, p2.TogPoint, p3.TogPoint, p1.TogPoint}))

        n.Payload.Figures.AddFigure(_Doc.CreateText(True, "?", ptTextLocalInsertPoint.TogPoint, H_Text1))
    End Sub

    Public Sub DrawPipeFitting(n As TreeNode(Of NodeData))
        Dim ptTextLocalInsertPoint As Point = n.Payload.TopConnectionPoint.PolarDown(H_Element / 2)

        Dim _PipeFitting As PipeFitting = n.Payload.Element

        If _PipeFitting.Type = PipeFitting.FittingType.Branch OrElse _PipeFitting.Type = PipeFitting.FittingType.Elbow Then
            n.Payload.Figures.AddFigure(_Doc.CreateCircle(True, PenColors.LtGray, 0, "0", ptTextLocalInsertPoint.TogPoint, H_Element / 2))

            If _PipeFitting.Type = PipeFitting.FittingType.Elbow Then
                If n.SubNodes.Count = 1 Then
                    ' An elbow's single sub node connects at the bottom of the circle.
                    n.Payload.SubNodeConnectionPoints.Add(n.SubNodes(0), ptTextLocalInsertPoint.PolarDown(H_Element / 2))
                End If
            Else
                ' Fitting.StopEnd or Fitting.Cross or Fitting.Special
                Dim stopEndFittingNodes As New List(Of TreeNode(Of NodeData))
                For Each tn As TreeNode(Of NodeData) In n.SubNodes
                    ' Only sub nodes that IsStopEndDrawn accepts count here, so hidden stop
                    ' ends take no connection slot.
                    If tn.Payload.IsStopEndDrawn(Settings.ShowFittingTypeStopEnd) Then
                        stopEndFittingNodes.Add(tn)
                    End If
                Next

                If stopEndFittingNodes.Count = 1 Then
                    n.Payload.SubNodeConnectionPoints.Add(stopEndFittingNodes(0), ptTextLocalInsertPoint.PolarDown(H_Element / 2))
                Else
                    If stopEndFittingNodes.Count > 0 Then
                        ' With two or more drawn sub nodes, the first connects at 225° (lower
                        ' left) and the second at 315° (lower right) on the circle of radius
                        ' H_Element / 2. Further sub nodes get no connection point here.
                        n.Payload.SubNodeConnectionPoints.Add(stopEndFittingNodes(0), ptTextLocalInsertPoint.Polar(225 / 360 * 2 * Math.PI, H_Element / 2))
                    End If

                    If stopEndFittingNodes.Count > 1 Then
                        n.Payload.SubNodeConnectionPoints.Add(stopEndFittingNodes(1), ptTextLocalInsertPoint.Polar(315 / 360 * 2 * Math.PI, H_Element / 2))
                    End If
                End If
            End If

        ElseIf _PipeFitting.Type = PipeFitting.FittingType.StopEnd Then
            'Draw Stop End closing element

            If Not Settings.ShowFittingTypeStopEnd Then
                ' Hidden stop ends get no figures at all, not even the text below.
                Return
            End If

            If n.Parent IsNot Nothing Then
                'Stop end not attached to a sub node
                Dim ptParentConnection As Point = n.Payload.TopConnectionPoint.PolarLeft(W_Element / 4)
                Dim p1 As Point = ptParentConnection.PolarDown(H_Element / 6)
                Dim p2 As Point = p1.PolarRight(W_Element / 2)
                Dim p3 As Point = p2.PolarUp(H_Element / 6)

                n.Payload.Figures.AddFigure(_Doc.CreatePline(True, PenColors.LtGray, 0, "0", {ptParentConnection.TogPoint, p1.TogPoint, p2.TogPoint, p3.TogPoint}))
                n.Payload.Figures.AddFigure(_Doc.CreateLine(True, PenColors.LtGray, 0, "0", n.Payload.TopConnectionPoint.TogPoint, n.Payload.TopConnectionPoint.PolarDown(H_Element / 6).TogPoint))

            ElseIf n.SubNodes.Count > 0 Then
                'Stop End attached to a sub node
                Dim ptSubNodeConnection As Point = n.Payload.TopConnectionPoint.PolarDown(H_Element)
                Dim ptParentConnection As Point = n.Payload.TopConnectionPoint.PolarLeft(W_Element / 4).PolarDown(H_Element)
                Dim p2 As Point = ptParentConnection.PolarUp(H_Element / 6)
                Dim p3 As Point = p2.PolarRight(W_Element / 2)
                Dim p4 As Point = p3.PolarDown(H_Element / 6)

                n.Payload.Figures.AddFigure(_Doc.CreatePline(True, PenColors.LtGray, 0, "0", {ptParentConnection.TogPoint, p2.TogPoint, p3.TogPoint, p4.TogPoint}))
                n.Payload.Figures.AddFigure(_Doc.CreateLine(True, PenColors.LtGray, 0, "0", ptSubNodeConnection.TogPoint, ptSubNodeConnection.PolarUp(H_Element / 6).TogPoint))
                n.Payload.SubNodeConnectionPoints.Add(n.SubNodes(0), ptSubNodeConnection)
            End If
        End If

        ' Domestic cold water text is cyan. Every other fluid uses the block colour.
        n.Payload.Figures.AddFigure(_Doc.CreateText(True, $"{n.Payload.Element}", ptTextLocalInsertPoint.TogPoint, H_Text1, , If(n.Payload.PipeFluid = PipeRunningFluid.DomesticColdWater, PenColors.Cyan, PenColors.ByBlock)))
    End Sub

    Public ReadOnly Property H_Text1() As Double
        Get
            Return Settings.NodeTextHeight
        End Get
    End Property

    Public ReadOnly Property H_Text2() As Double
        Get
            Return Settings.PipeRouteTextHeight
        End Get
    End Property

    Public ReadOnly Property H_Text3() As Double
        Get
            Return Settings.ManifoldValveTextHeight
        End Get
    End Property

    Public ReadOnly Property H_Element() As Double
        Get
            Return Settings.ElementHeight
        End Get
    End Property

    Public ReadOnly Property W_Element() As Double
        Get
            Return Settings.EmitterWidth
        End Get
    End Property

    Public ReadOnly Property Dx_Between() As Double
        Get
            Return Settings.HorizontalPadding
        End Get
    End Property

    Public ReadOnly Property Dy_Between() As Double
        Get
            Return Settings.VerticalPadding
        End Get
    End Property

    Protected Overridable Sub DrawSubNodeConnections(n As TreeNode(Of NodeData))
    End Sub

#End Region

#Region "GetTextualRepresentation()"

    Public Function GetTextualRepresentation() As String
        Dim sb As String = String.Empty

        ' The roots' texts are joined with no separator; with no roots the result is an empty
        ' string.
        RootNodes.ToList().ForEach(Sub(l As TreeNode(Of NodeData)) sb &= l.GetTextualRepresentation())

        Return sb
    End Function

#End Region

End Class
