' Validates a heating project, removes elements whose pipe route is missing, builds supply and
' return water trees, and builds a hydraulic network graph. Validate gathers one result group per
' validatable building element. ValidateProject runs the piping validator first, then deletes
' connection pipes and underfloor circuits tied to routes absent from PipeRoutes, and reports
' them. The two load routines walk from a heat generator through pipes and fittings by recursion,
' and they stop when an element already has a node. GetHydroNetGraph makes one node per element,
' then links node pairs for each pipe by matching endpoint X/Y positions.
#Region "Imports"

Imports System.ComponentModel
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Architectural
Imports VelmeMex.Projects
Imports VelmeMex.Piping
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Units
Imports VelmeMex.Climatisation
Imports VelmeMex.NationalStandards
Imports VelmeMex.DataStructures
Imports VelmeMex.Graphs
Imports VelmeMex.Licensing
Imports VelmeMex.Localization
Imports VelmeMex.Materials
Imports VelmeMex.Models
Imports VelmeMex.Products
Imports VelmeMex.Products.Pricing
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Serialization
Imports VelmeMex.Heating.Elements.Services
Imports VelmeMex.TSystem.ComponentModel

#End Region

Partial Public Class HeatingProject
    Inherits Projects.Project
    Implements IProjectWithUnits, IProjectWithBuilding, IProjectWithQuantityEstimationAndPricing,
        IProjectWithPiping, IProjectWithProducts, IProjectWithClimateData, IProjectWithLocation, IProjectWithConstructionTypes

#Region "Project Validation"

    ''' <summary>
    ''' Runs through the project and validates it returning a group of <see cref="Validations.ValidationResult">validation results</see> 
    ''' for it and its components.
    ''' </summary>
    ''' <returns>A collection of <see cref="Validations.ValidationResult">validation results</see> for each of the project's components.</returns>
    Public Function Validate() As IEnumerable(Of Validations.ValidationResultGroup)
        ' The list holds only elements that implement IValidatableObject. Other elements produce
        ' no group, so the result has exactly one group per validatable element, in
        ' Building.Elements order.
        Dim projectElements = Building.Elements.OfType(Of Validations.IValidatableObject).ToList
        Return projectElements.Select(Of Validations.ValidationResultGroup)(Function(v As Validations.IValidatableObject) v.Validate()).ToList
    End Function

    ''' <summary>
    ''' The order matters. The piping validator runs before the route check, so elements are judged
    ''' against PipeRoutes as it stands after validation.
    ''' </summary>
    Public Sub ValidateProject()
        Dim pipeValidator As Piping.Validation.ProjectValidator = New VelmeMex.Piping.Validation.ProjectValidator(Me)
        pipeValidator.Validate()

        DeleteElementsThatReferToNonExistentPipeRoutes()
    End Sub

    Private Sub DeleteElementsThatReferToNonExistentPipeRoutes()
        ' The list is built once, before removal. RemoveRange and the report then see the same
        ' elements, and the query is not run again after Building.Elements has changed.
        Dim elementsToBeDeleted = GetAllElementsThatReferToNonExistentPipeRoutes.ToList

        Building.Elements.RemoveRange(elementsToBeDeleted)

        ' A message is shown only when something was removed. It is not shown under unit tests,
        ' where a modal box would block the run.
        If elementsToBeDeleted.Any AndAlso Not VelmeMex.TSystem.UnitTestsUtil.InUnitTests Then
            Dim elementsToBeReported As String

            ' The seed is vbCrLf, so the list starts on a new line after the colon. For elements
            ' named A and B the text is CRLF + "- A" + CRLF + "- B" + CRLF.
            elementsToBeReported = elementsToBeDeleted.Aggregate(Of String)(vbCrLf,
                                                                            Function(accumulatedText As String, element As Architectural.Elements.Element) $"{accumulatedText}- {element.Name}{vbCrLf}")
            MsgBox($"The following elements referred to an invalid pipe route and they were deleted:{elementsToBeReported}")
        End If
    End Sub

    ''' <summary>
    ''' Returns three disjoint groups, so no element appears twice. The first is connection pipes
    ''' whose non-empty route is not in PipeRoutes. The second is underfloor circuits with the same
    ''' problem. The third is underfloor circuits with no route at all. A connection pipe with no
    ''' route is not included.
    ''' </summary>
    Private Function GetAllElementsThatReferToNonExistentPipeRoutes() As IEnumerable(Of Architectural.Elements.Element)
        Dim connectionPipesReferencingNonexistentPipeRoutes = Building.Elements.OfType(Of Elements.ConnectionPipe) _
                                                                           .Where(Function(p) p.PipeRoute IsNot Nothing AndAlso Not PipeRoutes.Contains(p.PipeRoute)) _
                                                                           .ToList
        Dim underfloorCircuitsReferencingNonexistentPipeRoutes = Building.Elements.OfType(Of Elements.UnderfloorCircuit) _
                                                                           .Where(Function(p) p.PipeRoute IsNot Nothing AndAlso Not PipeRoutes.Contains(p.PipeRoute)) _
                                                                           .ToList
        ' Only underfloor circuits are treated as invalid when PipeRoutes is Nothing. Connection
        ' pipes without a route stay in the building.
        Dim underfloorCircuitsNotReferencingPipeRoutes = Building.Elements.OfType(Of Elements.UnderfloorCircuit).Where(Function(u) u.PipeRoute Is Nothing).ToList

        Return connectionPipesReferencingNonexistentPipeRoutes.Cast(Of Architectural.Elements.Element).
            Concat(underfloorCircuitsReferencingNonexistentPipeRoutes).
            Concat(underfloorCircuitsNotReferencingPipeRoutes)
    End Function

#End Region

#Region "Load Water Trees"

    ''' <summary>
    ''' Depth-first walk for the supply side. The entry call passes myNode as Nothing, and
    ''' SupplyRootNode.Item must then hold a HeatGenerator. Recursive calls pass the node just
    ''' added, and its Item decides which case runs. Nested levels appear only under fittings of
    ''' Type 1, and under pipes that lead to such fittings.
    ''' </summary>
    Public Sub Not_Used_LoadWaterSupplyNodes(SupplyRootNode As VelmeMex.DataStructures.Tree(Of Object).Node, Optional myNode As VelmeMex.DataStructures.Tree(Of Object).Node = Nothing)

        Dim PowerUnitsDescription As String = $" {UnitConverter.GetUnitDescription(Units.Unit_Power, False)}"
        Dim UValueUnitsDescription As String = $" {UnitConverter.GetUnitDescription(Units.Unit_ThermalTransmittance, False)}"
        Dim AreaUnitsDescription As String = $" {UnitConverter.GetUnitDescription(Units.Unit_Area, False)}"
        Dim LengthUnitsDescription As String = $" {UnitConverter.GetUnitDescription(Units.Unit_Length, False)}"
        Dim FlowRateUnitsDescription As String = $" {UnitConverter.GetUnitDescription(Units.Unit_CircuitWaterFlowRate, False)}"

        ' Entry call. Only pipes whose FromElement is the generator start supply branches; pipes
        ' that end at the generator are left to the return walk.
        If myNode Is Nothing Then ' Not recursive call
            Dim _heatGenerator As Elements.HeatGenerator = SupplyRootNode.Item
            For Each _pipe As Elements.ConnectionPipe In _heatGenerator.ConnectedPipes
                If _pipe.FromElement Is _heatGenerator Then
                    Dim Node As VelmeMex.DataStructures.Tree(Of Object).Node = SupplyRootNode.AddNode(_pipe.Guid.ToString, _pipe.Name, _pipe, GetElementIcon(_pipe))
                    Not_Used_LoadWaterSupplyNodes(SupplyRootNode, Node)
                End If
            Next

        Else
            Select Case True
                ' A pipe node expands to the element at its downstream end. The pipe's own node
                ' was already added by its caller.
                Case TypeOf myNode.Item Is Elements.ConnectionPipe ' not root Node
                    Dim _heatingPipe As Elements.ConnectionPipe = myNode.Item
                    If _heatingPipe.ToElement IsNot Nothing Then
                        Dim strIcon As String = GetElementIcon(_heatingPipe.ToElement)
                        Dim newNode As VelmeMex.DataStructures.Tree(Of Object).Node, IsNewElement As Boolean
                        ' A Type 1 fitting is nested under the pipe node. Any other downstream
                        ' element becomes a sibling of the pipe under the pipe's parent. So a
                        ' chain through Type 0 fittings stays flat at one level. For example,
                        ' root, then pipe P1, then elbow E, then pipe P2 gives P1, E and P2 all as
                        ' children of root.
                        If TypeOf _heatingPipe.ToElement Is Piping.Elements.PipeFitting AndAlso DirectCast(_heatingPipe.ToElement, Piping.Elements.PipeFitting).Type = 1 Then
                            newNode = myNode.AddNode(_heatingPipe.ToElement.Guid.ToString, _heatingPipe.ToElement.Name, _heatingPipe.ToElement, strIcon)
                        Else
                            newNode = myNode.Parent.AddNode(_heatingPipe.ToElement.Guid.ToString, _heatingPipe.ToElement.Name, _heatingPipe.ToElement, strIcon)
                        End If
                        ' The incoming pipe is kept in Tag. The fitting case reads it back so it
                        ' does not walk back up the pipe it came from.
                        newNode.Tag = _heatingPipe

                        ' Each node is added with the element Guid as its first argument. The
                        ' count equals 1 only when the node just added is the sole one with that
                        ' name in the whole tree. An element reached a second time, for example
                        ' through a closed loop, is therefore shown but not expanded again, and
                        ' this ends the recursion.
                        IsNewElement = SupplyRootNode.GetNodesByName(newNode.Name).Count = 1
                        If IsNewElement Then Not_Used_LoadWaterSupplyNodes(SupplyRootNode, newNode)
                    End If

                ' A fitting branches. Every connected pipe except the one in Tag becomes a new
                ' branch. A tee joined to pipes A (incoming), B and C adds nodes for B and C.
                Case TypeOf myNode.Item Is Piping.Elements.PipeFitting ' Skip current pipe
                    ' get each pipe connected to fitting and process them independently,
                    Dim _inPipe As Elements.ConnectionPipe = myNode.Tag
                    Dim _fitting As Piping.Elements.PipeFitting = myNode.Item
                    For Each _outPipe As Piping.Elements.ConnectionPipe In _fitting.ConnectedPipes
                        If _outPipe IsNot _inPipe Then
                            Dim newNode As VelmeMex.DataStructures.Tree(Of Object).Node
                            ' The Type 1 fitting check appears again here. Outgoing pipes of a
                            ' Type 1 fitting nest under it, while other fittings place them beside
                            ' the fitting under its parent.
                            If _fitting.Type = 1 Then
                                newNode = myNode.AddNode(_outPipe.Guid.ToString, _outPipe.Name, _outPipe, GetElementIcon(_outPipe))
                            Else
                                newNode = myNode.Parent.AddNode(_outPipe.Guid.ToString, _outPipe.Name, _outPipe, GetElementIcon(_outPipe))
                            End If
                            Dim IsNewElement As Boolean = SupplyRootNode.GetNodesByName(newNode.Name).Count = 1
                            If IsNewElement Then Not_Used_LoadWaterSupplyNodes(SupplyRootNode, newNode)
                        End If
                    Next

                ' A manifold is a leaf for the walk. Its underfloor circuits are listed under it
                ' but not recursed into. Each label is the circuit name, ", L=", and the total
                ' pipe length to two decimals in N2 format, then the length unit. For example,
                ' 12.345 shows as "12.35".
                Case TypeOf myNode.Item Is Piping.Elements.Manifold
                    Dim circuitsDescription As String
                    Dim collector As Piping.Elements.Manifold = myNode.Item
                    For Each circuit As Elements.UnderfloorCircuit In collector.UnderFloorCircuits
                        circuitsDescription = circuit.Name & ", L=" & circuit.TotalPipeLength.ToString("N2") & LengthUnitsDescription
                        Dim newNode As VelmeMex.DataStructures.Tree(Of Object).Node = myNode.AddNode(circuit.Guid.ToString, circuitsDescription, circuit, GetElementIcon(circuit))
                    Next
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Mirror of the supply walk, tracing flow backwards. The entry call starts from pipes whose
    ''' ToElement is the generator, and each pipe node expands to its FromElement instead of its
    ''' ToElement. All other rules match the supply walk: nesting under Type 1 fittings, the Tag for
    ''' the incoming pipe, and the duplicate-name stop.
    ''' </summary>
    Public Sub Not_Used_LoadWaterReturnNodes(ReturnRootNode As VelmeMex.DataStructures.Tree(Of Object).Node, Optional myNode As VelmeMex.DataStructures.Tree(Of Object).Node = Nothing)

        Dim PowerUnitsDescription As String = " " & UnitConverter.GetUnitDescription(Units.Unit_Power, False)
        Dim UValueUnitsDescription As String = " " & UnitConverter.GetUnitDescription(Units.Unit_ThermalTransmittance, False)
        Dim AreaUnitsDescription As String = " " & UnitConverter.GetUnitDescription(Units.Unit_Area, False)
        Dim LengthUnitsDescription As String = " " & UnitConverter.GetUnitDescription(Units.Unit_Length, False)
        Dim FlowRateUnitsDescription As String = " " & UnitConverter.GetUnitDescription(Units.Unit_CircuitWaterFlowRate, False)

        If myNode Is Nothing Then ' Not recursive call
            Dim _heatGenerator As Elements.HeatGenerator = ReturnRootNode.Item
            For Each _pipe As Elements.ConnectionPipe In _heatGenerator.ConnectedPipes
                ' Only pipes that end at the generator start return branches.
                If _pipe.ToElement Is _heatGenerator Then
                    Dim Node As VelmeMex.DataStructures.Tree(Of Object).Node = ReturnRootNode.AddNode(_pipe.Guid.ToString, _pipe.Name, _pipe, GetElementIcon(_pipe))
                    Not_Used_LoadWaterReturnNodes(ReturnRootNode, Node)
                End If
            Next
            ' This runs once, after all return branches are built, and reverses the order of the
            ' root's direct children. Deeper levels keep their insertion order.
            ReturnRootNode.ReverseChildren()

        Else
            Select Case True
                Case TypeOf myNode.Item Is Elements.ConnectionPipe ' not root Node
                    Dim _heatingPipe As Elements.ConnectionPipe = myNode.Item
                    If _heatingPipe.FromElement IsNot Nothing Then
                        Dim strIcon As String = GetElementIcon(_heatingPipe.FromElement)
                        Dim newNode As VelmeMex.DataStructures.Tree(Of Object).Node, IsNewElement As Boolean
                        ' This is the same nesting rule as the supply side, applied to the
                        ' upstream element.
                        If TypeOf _heatingPipe.FromElement Is Piping.Elements.PipeFitting AndAlso DirectCast(_heatingPipe.FromElement, Piping.Elements.PipeFitting).Type = 1 Then
                            newNode = myNode.AddNode(_heatingPipe.FromElement.Guid.ToString, _heatingPipe.FromElement.Name, _heatingPipe.FromElement, strIcon)
                        Else
                            newNode = myNode.Parent.AddNode(_heatingPipe.FromElement.Guid.ToString, _heatingPipe.FromElement.Name, _heatingPipe.FromElement, strIcon)
                        End If
                        newNode.Tag = _heatingPipe

                        ' The duplicate test runs against the return root, so supply and return
                        ' trees track visited elements separately.
                        IsNewElement = ReturnRootNode.GetNodesByName(newNode.Name).Count = 1
                        If IsNewElement Then Not_Used_LoadWaterReturnNodes(ReturnRootNode, newNode)
                    End If

                Case TypeOf myNode.Item Is Piping.Elements.PipeFitting ' Skip current pipe
                    ' get each pipe connected to fitting and process them independently,
                    Dim _inPipe As Elements.ConnectionPipe = myNode.Tag
                    Dim _fitting As Piping.Elements.PipeFitting = myNode.Item
                    For Each _outPipe As Piping.Elements.ConnectionPipe In _fitting.ConnectedPipes
                        If _outPipe IsNot _inPipe Then
                            Dim newNode As VelmeMex.DataStructures.Tree(Of Object).Node
                            If _fitting.Type = 1 Then
                                newNode = myNode.AddNode(_outPipe.Guid.ToString, _outPipe.Name, _outPipe, GetElementIcon(_outPipe))
                            Else
                                newNode = myNode.Parent.AddNode(_outPipe.Guid.ToString, _outPipe.Name, _outPipe, GetElementIcon(_outPipe))
                            End If
                            ' An outgoing pipe already present in the return tree is shown but not
                            ' walked again.
                            Dim IsNewElement As Boolean = ReturnRootNode.GetNodesByName(newNode.Name).Count = 1
                            If IsNewElement Then Not_Used_LoadWaterReturnNodes(ReturnRootNode, newNode)
                        End If
                    Next

                Case TypeOf myNode.Item Is Piping.Elements.Manifold
                    Dim circuitsDescription As String
                    Dim collector As Piping.Elements.Manifold = myNode.Item
                    For Each circuit As Elements.UnderfloorCircuit In collector.UnderFloorCircuits
                        circuitsDescription = circuit.Name & ", L=" & circuit.TotalPipeLength.ToString("N2") & LengthUnitsDescription
                        Dim newNode As VelmeMex.DataStructures.Tree(Of Object).Node = myNode.AddNode(circuit.Guid.ToString, circuitsDescription, circuit, GetElementIcon(circuit))
                    Next
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Maps an element to an icon path relative to the image folder. The TypeOf cases are tested
    ''' top to bottom and the first match wins, so an object matching more than one type gets the
    ''' earlier icon. An element that matches no case gets an empty string.
    ''' </summary>
    Private Function GetElementIcon(e As Object) As String
        Select Case True
            Case TypeOf e Is Elements.UnderfloorCircuit : Return "Heating\floorheating_16.png"
            Case TypeOf e Is Elements.DHWBoiler : Return "common\boiler.png"
            Case TypeOf e Is Elements.Radiator : Return "Common\radiator.png"
            Case TypeOf e Is Elements.FanCoilUnit : Return "Common\fancoilunit.png"
            Case TypeOf e Is Piping.Elements.Manifold : Return "Heating\collector_16.png" 'collector
            Case TypeOf e Is Piping.Elements.PipeFitting
                ' Only fitting types 0 and 1 have icons. Any other type value gives an empty
                ' string, even though the element is a fitting.
                Select Case DirectCast(e, Piping.Elements.PipeFitting).Type
                    Case 0 : Return "TubeFittings\PipeFittingAngleIcon_16.png"
                    Case 1 : Return "TubeFittings\PipeFittingIcon_16.png"
                    Case Else : Return ""
                End Select
            Case TypeOf e Is Elements.ConnectionPipe : Return "Heating\pipe1_16.png"
            Case TypeOf e Is Elements.HeatGenerator : Return "heating\heatpump_16.png"
            Case TypeOf e Is Piping.Elements.Pump : Return "common\pump_white.png"
            Case Else : Return ""
        End Select
    End Function

#End Region

#Region "HydroNet Analysis"

    ''' <summary>
    ''' Creates VelmeMex.Heating node vwertices Graph that represents the hydraulic network.
    ''' </summary>
    Public Function GetHydroNetGraph() As List(Of Node)

        ' The work takes two passes. The first makes one Node per positioned element and only
        ' collects pipes. The second links nodes per pipe. Every node must exist before the second
        ' pass, because pipes are joined to nodes that were already created.
        Dim nodes As New List(Of Node)
        Dim connectionPipes As New List(Of Piping.Elements.ConnectionPipe)

        For Each elem In Building.Elements
            Select Case True
                Case TypeOf elem Is Elements.HeatGenerator
                    With DirectCast(elem, Elements.HeatGenerator)
                        ' The node is placed at the element's X/Y point.
                        Dim pos As New Geometry.Point(.Point)
                        pos.Z += .Elevation + .Floor.Elevation
                        nodes.Add(New Node(pos.X, pos.Y, .Name, elem))
                    End With
                Case TypeOf elem Is Elements.HeatEmitter
                    With DirectCast(elem, Elements.HeatEmitter)
                        Dim pos As New Geometry.Point(.Point)
                        pos.Z += .Elevation + .Floor.Elevation
                        nodes.Add(New Node(pos.X, pos.Y, .Name, elem))
                    End With
                Case TypeOf elem Is Piping.Elements.Manifold
                    With DirectCast(elem, Piping.Elements.Manifold)
                        Dim pos As New Geometry.Point(.Point)
                        pos.Z += .Elevation + .Floor.Elevation
                        nodes.Add(New Node(pos.X, pos.Y, .Name, elem))
                    End With
                Case TypeOf elem Is Elements.UnderfloorCircuit
                    With DirectCast(elem, Elements.UnderfloorCircuit)
                        ' An underfloor circuit has no single point. It is placed at the centre of
                        ' its perimeter polyline, and the pipe pass uses the same centre so the
                        ' two positions match.
                        Dim pos As New Geometry.Point(.PerimeterPolyline.Center)
                        pos.Z += .Elevation + .Floor.Elevation
                        nodes.Add(New Node(pos.X, pos.Y, .Name, elem))
                    End With
                Case TypeOf elem Is Piping.Elements.PipeFitting
                    With DirectCast(elem, Piping.Elements.PipeFitting)
                        ' Fittings and pumps use only the floor elevation, without an element
                        ' elevation. The pipe pass uses the same rule for them.
                        Dim pos As New Geometry.Point(.Point)
                        pos.Z += .Floor.Elevation
                        nodes.Add(New Node(pos.X, pos.Y, .Name, elem))
                    End With
                Case TypeOf elem Is Piping.Elements.Pump
                    With DirectCast(elem, Piping.Elements.Pump)
                        Dim pos As New Geometry.Point(.Point)
                        pos.Z += .Floor.Elevation
                        nodes.Add(New Node(pos.X, pos.Y, .Name, elem))
                    End With
                Case TypeOf elem Is Piping.Elements.ConnectionPipe
                    ' Pipes become edges, not nodes. They are kept for the second pass.
                    connectionPipes.Add(elem)
            End Select
        Next

        ' Each collected pipe must be a heating ConnectionPipe; otherwise Cast throws while the
        ' list is built.
        For Each _pipe As Elements.ConnectionPipe In connectionPipes.Cast(Of Elements.ConnectionPipe).ToList
            ' The default endpoint is the pipe's own FromPoint. When the pipe starts at a known
            ' element, the position is replaced by the one computed for that element's node in the
            ' first pass, so the X/Y lookup below finds it.
            Dim fromPos As New Geometry.Point(_pipe.FromPoint) With {.Z = _pipe.Floor.Elevation}

            ' The typed From properties are tried first. Heat emitters and pumps are only reached
            ' through FromElement, after those checks fail.
            If _pipe.FromHeatGenerator IsNot Nothing Then
                With _pipe.FromHeatGenerator
                    fromPos = New Geometry.Point(.Point)
                    fromPos.Z += .Elevation + .Floor.Elevation
                End With
            ElseIf _pipe.FromManifold IsNot Nothing Then
                With _pipe.FromManifold
                    fromPos = New Geometry.Point(.Point)
                    fromPos.Z += .Elevation + .Floor.Elevation
                End With
            ElseIf _pipe.FromFitting IsNot Nothing Then
                With _pipe.FromFitting
                    fromPos = New Geometry.Point(.Point)
                    fromPos.Z += .Floor.Elevation
                End With
            ElseIf _pipe.FromUnderfloorCircuit IsNot Nothing Then
                With _pipe.FromUnderfloorCircuit
                    fromPos = New Geometry.Point(.PerimeterPolyline.Center)
                    fromPos.Z += .Elevation + .Floor.Elevation
                End With
            ElseIf TypeOf _pipe.FromElement Is Elements.HeatEmitter Then
                With DirectCast(_pipe.FromElement, Elements.HeatEmitter)
                    fromPos = New Geometry.Point(.Point)
                    fromPos.Z += .Elevation + .Floor.Elevation
                End With
            ElseIf TypeOf _pipe.FromElement Is Piping.Elements.Pump Then
                With DirectCast(_pipe.FromElement, Piping.Elements.Pump)
                    fromPos = New Geometry.Point(.Point)
                    fromPos.Z += .Floor.Elevation
                End With
            End If

            ' The same positioning rules apply to the downstream end, with the pipe's ToPoint as
            ' the default.
            Dim toPos As New Geometry.Point(_pipe.ToPoint) With {.Z = _pipe.Floor.Elevation}

            If _pipe.ToHeatGenerator IsNot Nothing Then
                With _pipe.ToHeatGenerator
                    toPos = New Geometry.Point(.Point)
                    toPos.Z += .Elevation + .Floor.Elevation
                End With
            ElseIf _pipe.ToManifold IsNot Nothing Then
                With _pipe.ToManifold
                    toPos = New Geometry.Point(.Point)
                    toPos.Z += .Elevation + .Floor.Elevation
                End With
            ElseIf _pipe.ToFitting IsNot Nothing Then
                With _pipe.ToFitting
                    toPos = New Geometry.Point(.Point)
                    toPos.Z += .Floor.Elevation
                End With
            ElseIf _pipe.ToUnderfloorCircuit IsNot Nothing Then
                With _pipe.ToUnderfloorCircuit
                    toPos = New Geometry.Point(.PerimeterPolyline.Center)
                    toPos.Z += .Elevation + .Floor.Elevation
                End With
            ElseIf TypeOf _pipe.ToElement Is Elements.HeatEmitter Then
                With DirectCast(_pipe.ToElement, Elements.HeatEmitter)
                    toPos = New Geometry.Point(.Point)
                    toPos.Z += .Elevation + .Floor.Elevation
                End With
            ElseIf TypeOf _pipe.ToElement Is Piping.Elements.Pump Then
                With DirectCast(_pipe.ToElement, Piping.Elements.Pump)
                    toPos = New Geometry.Point(.Point)
                    toPos.Z += .Floor.Elevation
                End With
            End If

            ' Nodes are looked up by X and Y only. Endpoints on different floors that share X/Y
            ' can therefore resolve to the same node.
            Dim FromNode As Node = Node.GetNode(nodes, fromPos.X, fromPos.Y)
            Dim ToNode As Node = Node.GetNode(nodes, toPos.X, toPos.Y)

            ' A pipe is skipped without notice when either end finds no node. For example, a pipe
            ' ending at a point where no element stands adds no edge.
            If FromNode IsNot Nothing AndAlso ToNode IsNot Nothing Then
                ' The label uses the pipe project's length unit. A pipe P1 of length 2.5 becomes
                ' "P1, L= 2.500 " followed by the unit.
                Dim LengthUnitsDescription As String = GetUnitDescription(_pipe.Project.Units.Unit_Length, False)
                Dim description As String = _pipe.Name & ", L= " & _pipe.Length.ToString("N3") & " " & LengthUnitsDescription
                ' The pipe length is passed as the edge value, together with the label and the
                ' pipe itself.
                FromNode.connectBoth(ToNode, _pipe.Length, description, _pipe)
            End If

        Next

        ' Only the node list is returned; edges are reachable through the nodes. Elements without
        ' a pipe that matched remain as isolated nodes.
        Return nodes

    End Function

#End Region

End Class
