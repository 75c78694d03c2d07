' Draws electrical diagrams into a VectorDraw-backed document: a block diagram of a distribution
' tree, and PV diagrams of strings, MPPTs and inverters. For the block diagram, DrawBlockDiagram
' first computes a box for every node with GetSubNodesGeometry_Recursively, keyed by node in one
' dictionary. It may then prune extra transformers from that dictionary. It then turns each entry
' into a FiguresGroup through GetNodeBlockDiagramScketch, which dispatches to the switchboard,
' transformer, source, cable and protective-device helpers. All sizes come from the project's
' block-diagram settings through the shortcut properties, so every helper shares one set of box,
' margin and text dimensions. Drawing a switchboard under a transformer moves the transformer's
' group, so that group must already be in the document for the move to happen.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Physics
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Libraries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.Electrical.Singleline


Namespace Sketches
''' <summary>
''' Holds the target document, the project and the blocks loaded once. Every public Draw method
''' clears the document's entities before it adds new groups.
''' </summary>
Public Class BlockDiagramWithRecursion

    ''' <summary>
    ''' Project whose settings, report settings and PPC node drive every drawing.
    ''' </summary>
    Protected _Project As ElectricalProject

    ''' <summary>
    ''' Drawing target. Groups are added per node and later looked up by node through
    ''' Document.GetGroup.
    ''' </summary>
    Public Document As VelmeMex.Drawings.Document
    ''' <summary>
    ''' Localized texts for the arrow and source labels, loaded in the constructor for the current
    ''' application language.
    ''' </summary>
    Protected _Strings As LocalizedStrings

    Private _FloorPoints As Dictionary(Of Architectural.Elements.Floor, TSystem.Tuple(Of gPoint, gPoint))

    Private _dictBlockItemData As Dictionary(Of DistributionNode, BlockDiagramItemData)

    Private _block_kwh As vdBlock
    Private _block_grid As vdBlock
    ''' <summary>
    ''' Transformer block reused by every transformer symbol insert, so the file is read only once
    ''' per instance.
    ''' </summary>
    Private _trafo As vdBlock
    ''' <summary>
    ''' Substituted when a switchgear material's own block fails to load, so a placeholder symbol is
    ''' drawn instead of nothing.
    ''' </summary>
    Private _MissingMaterialBlock As vdBlock

    ''' <summary>
    ''' Electrical settings of the project. Both the block-diagram and the inverter-diagram settings
    ''' are read through it on every access.
    ''' </summary>
    Private _ES As Settings

    ''' <summary>
    ''' Inset of the busbar line from each side of a switchboard box. For a box 140 wide the busbar
    ''' is 140 - 2*5 = 130 long.
    ''' </summary>
    Public BusbarHorizontalOverflow As Double = 5
    ''' <summary>
    ''' Pen width used for the main busbar and for sub-busbars under busbar materials.
    ''' </summary>
    Public BusBarThickness As Double = 0.8
    ''' <summary>
    ''' Radius of the filled dots drawn at the upper connection of protective devices.
    ''' </summary>
    Public ConnectionCircleRadious As Double = 1.5
    ''' <summary>
    ''' Full length of the sub-busbar drawn centred under a busbar material symbol.
    ''' </summary>
    Public BlockSubBusbarLength As Double = 15

    ''' <summary>
    ''' Layout record for one node: top-left corner and size of its box. Width can exceed BoxW
    ''' because it grows to cover the node's whole subtree or its extra incomer slots.
    ''' </summary>
    Public Class BlockDiagramItemData
        Public Node As DistributionNode
        Public TopLeft As Point
        Public Width As Double
        Public Height As Double

        Public Sub New(Node As DistributionNode, TopLeft As Point, Width As Double, Height As Double)
            Me.Node = Node
            Me.TopLeft = TopLeft
            Me.Width = Width
            Me.Height = Height
        End Sub
    End Class

    ''' <summary>
    ''' Document must be assigned before the blocks are loaded, because LoadBlock is called on it.
    ''' Block file names are resolved through BlockFullPath.
    ''' </summary>
    Public Sub New(Doc As VelmeMex.Drawings.Document, Project As ElectricalProject)
        _Project = Project
        ' The language code is part of the resource name, so each application language reads its
        ' own string table.
        _Strings = New LocalizedStrings($"electrical\pnlBlockDiagram_{Application.Current.Language}")
        _ES = Project.ElectricalSettings
        Document = Doc
        _block_kwh = Document.LoadBlock(BlockFullPath("kwh_meter_general.dwg"), "")
        _block_grid = Document.LoadBlock(BlockFullPath("_grid.dwg"), "")

        _trafo = Document.LoadBlock(BlockFullPath("_TRAFO_DY.dwg"), "")
        _MissingMaterialBlock = Document.LoadBlock(BlockFullPath("Missing_LibMaterial.dwg"), "")

        ' Layers are created here, once per instance, before any drawing method runs.
        SetRiserDocumentPropertiesAndLayers()

    End Sub

    ''' <summary>
    ''' Read on every access rather than cached, so edits to the project's settings take effect on
    ''' the next draw.
    ''' </summary>
    Private ReadOnly Property _BDS As BlockDiagramSettings
        Get
            Return _ES.BlockDiagramSettings
        End Get
    End Property

    ''' <summary>
    ''' The shortcut properties below rename the layout settings used everywhere: box size, the gaps
    ''' Dx and Dy, and two text heights.
    ''' </summary>
    Private ReadOnly Property BoxW As Double
        Get
            Return _BDS.BoxWidth
        End Get
    End Property

    ''' <summary>
    ''' Horizontal gap between sibling boxes. It also adds to each extra incomer slot in the width
    ''' calculation.
    ''' </summary>
    Private ReadOnly Property Dx As Double
        Get
            Return _BDS.HorizontalMargin
        End Get
    End Property

    Private ReadOnly Property BoxH As Double
        Get
            Return _BDS.BoxHeight
        End Get
    End Property

    ''' <summary>
    ''' Vertical gap between a parent row and its child row. It is also the length of the cable line
    ''' drawn above each box.
    ''' </summary>
    Private ReadOnly Property Dy As Double
        Get
            Return _BDS.VerticalMargin
        End Get
    End Property

    Private ReadOnly Property TextH2 As Double
        Get
            Return _BDS.VoltageTextHeight
        End Get
    End Property

    Private ReadOnly Property TextH3 As Double
        Get
            Return _BDS.CableTextHeight
        End Get
    End Property

    ''' <summary>
    ''' Appends ".dwg" only when the name lacks it, ignoring case. "_GRID" becomes "_GRID.dwg",
    ''' while "a.DWG" stays as it is. The name is then resolved under Blocks\ElectricalSingleline
    ''' through the application's file lookup.
    ''' </summary>
    Private Function BlockFullPath(filename As String) As String
        Dim s = filename
        If Not s.ToLowerInvariant.EndsWith(".dwg") Then
            s &= ".dwg"
        End If

        Return Application.Current.GetFile(System.IO.Path.Combine("Blocks", "ElectricalSingleline", s))
    End Function

    ''' <summary>
    ''' Draws the block diagram of Node, or of Node's parent with all its children when
    ''' DrawNodeSiblings is set. The filename is passed on only to the page form's attributes.
    ''' </summary>
    Public Sub DrawBlockDiagram(Node As DistributionNode, Optional filename As String = "")
        ' Redraw stays off while groups are added and is restored at the end, followed by one full
        ' redraw.
        Document.DisableRedraw = True
        ' Removes the previous diagram so that repeated calls do not stack drawings.
        Document.ClearEntities(False)
        ' These sizes are passed by reference to AddFormWithLegend, which may replace them with
        ' the measured form size.
        Dim FormW As Double = _BDS.PageWidth
        Dim FormH As Double = _BDS.PageHeight

        If _BDS.AddPageBorder Then
            ' The page border and legend go onto layer "0".
            Document.vdDoc.ActiveLayer = Document.vdDoc.Layers.FindName("0")
            AddFormWithLegend(FormW, FormH, filename)
        End If


        Dim mainNode = Node
        ' Starting the layout from the parent makes the requested node appear together with its
        ' siblings.
        If _BDS.DrawNodeSiblings AndAlso Node.ParentNode IsNot Nothing Then
            mainNode = Node.ParentNode
        End If

        ' The first box's top-left comes from the settings; every other box is placed relative to
        ' it.
        Dim TopLeft As New Point(_BDS.x_First_box, _BDS.y_First_box, 0, -1, -1)

        ' Holds geometry for mainNode and every node below it, each box already sized to its
        ' subtree.
        Dim dictionary As Dictionary(Of DistributionNode, BlockDiagramItemData) = GetSubNodesGeometry_Recursively(mainNode, TopLeft)

        ' Duplicate transformer entries are pruned only when the project has exactly one main
        ' medium-voltage switchboard.
        If ElectricalProject.GetMainMediumVoltagePinakes(_Project.PPCNode).Count = 1 Then
            RemoveFromDictionaryTrafosConnectedAsAuxACSourse(dictionary)
        End If

        ' Only nodes still present in the dictionary are drawn, so pruned transformers get no
        ' group.
        For Each n In mainNode.GetSubNodesRecursive
            If dictionary.ContainsKey(n) Then
                Document.AddGroup(GetNodeBlockDiagramScketch(n, dictionary(n), True))
            End If
        Next

        ' When the parent was substituted this step is skipped, so the parent gets a group only if
        ' GetSubNodesRecursive yields it.
        If mainNode Is Node Then
            Document.AddGroup(GetNodeBlockDiagramScketch(Node, dictionary(Node), True))
        End If
        Document.DisableRedraw = False
        Document.Redraw(True)
    End Sub

    ''' <summary>
    ''' If 2 trafos have the same aux AC source, it has to be removed.
    ''' </summary>
    Private Sub RemoveFromDictionaryTrafosConnectedAsAuxACSourse(ByRef dictionary As Dictionary(Of DistributionNode, BlockDiagramItemData))
        ' Transformers are sorted into roles. One with sub nodes is "Right" and its first sub node
        ' is the compared switchboard. Those without sub nodes become "Left" (the first found) or
        ' "Middle" (any later one), compared through their Pinakas property.
        Dim RightTrafo As Transformer = Nothing
        Dim RightPinakas As Pinakas = Nothing
        Dim LeftTrafo As Transformer = Nothing
        Dim LeftPinakas As Pinakas = Nothing
        Dim MiddleTrafo As Transformer = Nothing
        Dim MiddlePinakas As Pinakas = Nothing
        Dim countTrafos As Integer = 0

        ' Only entries whose exact runtime type is Transformer are counted, so subclasses are not
        ' included.
        For Each keyValue In dictionary
            If keyValue.Key.GetType Is GetType(Transformer) Then
                Dim trafo As Transformer = keyValue.Key
                If trafo.SubNodes.Any Then
                    RightTrafo = trafo
                    RightPinakas = RightTrafo.SubNodes(0)
                Else
                    If LeftTrafo Is Nothing Then
                        LeftTrafo = trafo
                        LeftPinakas = LeftTrafo.Pinakas
                    Else
                        MiddleTrafo = trafo
                        MiddlePinakas = MiddleTrafo.Pinakas
                    End If
                End If
                countTrafos += 1
            End If
        Next
        Dim removeTraifosAAS As Boolean = False
        ' With two transformers, Left is dropped when it points at the same switchboard object as
        ' Right's child. With three, Left and Middle are dropped when all three point at it. Any
        ' other count leaves the dictionary unchanged.
        Select Case countTrafos
            Case 2
                If Not RightTrafo Is Nothing AndAlso Not LeftTrafo Is Nothing AndAlso
                Not RightPinakas Is Nothing AndAlso Not LeftPinakas Is Nothing AndAlso
                RightPinakas Is LeftPinakas Then
                    dictionary.Remove(LeftTrafo)
                    removeTraifosAAS = True
                End If
            Case 3
                If Not RightTrafo Is Nothing AndAlso Not LeftTrafo Is Nothing AndAlso Not MiddleTrafo Is Nothing AndAlso
              Not RightPinakas Is Nothing AndAlso Not LeftPinakas Is Nothing AndAlso Not MiddlePinakas Is Nothing AndAlso
              RightPinakas Is LeftPinakas AndAlso RightPinakas Is MiddlePinakas Then
                    dictionary.Remove(LeftTrafo)
                    dictionary.Remove(MiddleTrafo)
                    removeTraifosAAS = True
                End If
        End Select

        ' Remove Arrow input from Pinakas 
        If countTrafos > 1 AndAlso removeTraifosAAS Then
            For Each keyValue In dictionary
                If keyValue.Key.GetType Is GetType(Pinakas) Then
                    Dim pinakas As Pinakas = keyValue.Key
                    If pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                        ' The width shrinks by one slot per removed transformer. With 2
                        ' transformers, BoxW 40 and Dx 10, the box becomes 50 narrower. The entry
                        ' is a reference object, so the change is kept in the dictionary.
                        keyValue.Value.Width -= (countTrafos - 1) * (BoxW + Dx)
                        Exit For
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Draws the page frame and reports its actual size back through FormW and FormH.
    ''' </summary>
    Private Sub AddFormWithLegend(ByRef FormW As Double, ByRef FormH As Double, Optional fileName As String = "")
        ' Adds a text style and makes it active, so texts created without an explicit style use
        ' it.
        Dim ts As vdTextstyle = Document.vdDoc.TextStyles.Add("GRSIMPL")
        With ts
            .FontFile = "Arial Greek"
            .Height = 2.5
        End With
        Document.vdDoc.ActiveTextStyle = ts

#Region "ADD_FORM"
        Dim ps As PaperSize = _BDS.PageSize
        ' A custom page gets two plain rectangles: the outer one at the origin and an inner one
        ' inset by 10 on each side. A 420 x 297 page gives an inner frame 400 x 277 at (10,10).
        Select Case ps
            Case Global.VelmeMex.Drawings.Constants.PaperSize.Custom
                FormW = _BDS.PageWidth
                FormH = _BDS.PageHeight

                Dim fig As vdRect
                fig = New vdRect(Document.vdDoc, New gPoint(0, 0), FormW, FormH, 0)
                Document.Entities.Add(fig)

                fig = New vdRect(Document.vdDoc, New gPoint(10, 10), FormW - 20, FormH - 20, 0)
                Document.Entities.Add(fig)

            Case Else
                ' Standard sizes use the report form with the project name, title, drawing number
                ' and file name.
                Dim fa As Drawings.Printing.FormAttributes = _Project.ReportSettings.ToFormAttributes(_Project.FullName, _BDS.Title, _BDS.DrawingNo, fileName)

                Drawings.Printing.FormFile.AddForm(Document.vdDoc, _BDS.PageSize, fa, _Project.ReportSettings.Logo)
                ' The size is measured from the document's bounding box. Because the document was
                ' just cleared, that box holds only the form.
                Dim bb As VectorDraw.Geometry.Box = vdUtil.Documents.GetBoundingBox(Document.vdDoc, False)
                FormW = bb.Width
                FormH = bb.Height

        End Select


#End Region ' ADD_FORM

    End Sub

#Region "STACK VERSION"


    ''' <summary>
    ''' Alternative layout through the generic tree-sketch engine. It starts at (100,100) and
    ''' records every node with a fixed BoxW x BoxH size, so widths are not widened to fit subtrees
    ''' as in the recursive layout.
    ''' </summary>
    Private Function GetDictionaryUsingStack(node As DistributionNode) As Dictionary(Of DistributionNode, BlockDiagramItemData)
        Dim dictionary As New Dictionary(Of DistributionNode, BlockDiagramItemData)

        Dim modelparams As New Drawings.TreeSketchParameters(Of DistributionNode)()
        modelparams.X_Start = 100
        modelparams.Y_Start = 100
        modelparams.NodeBoxWidth = BoxW
        modelparams.NodeBoxHeight = BoxH
        modelparams.TextHeight1 = TextH2
        modelparams.TextHeight2 = TextH3
        modelparams.HorizontalClearance = Dx
        modelparams.VerticalClearance = Dy
        modelparams.ConnectorLinesType = ConnectorLinesType.ToCentreUp
        modelparams.TextGetter = Function(n As DistributionNode) n.ShortName
        modelparams.FloorNameGetter = Function(n As DistributionNode) n.FloorName

        Dim tree As TSystem.Collections.Generic.TreeNode(Of DistributionNode) = node.ToTree
        Dim sketchTree = TreeNodeSketchBlockView(Of DistributionNode).GetFrom(tree, modelparams)

        ' Flatten yields every node of the sketch tree. Dictionary.Add throws if the same node
        ' value appears twice.
        Dim listOfSketchNodes As List(Of TreeNodeSketchBlockView(Of DistributionNode)) = sketchTree.Flatten().Cast(Of TreeNodeSketchBlockView(Of DistributionNode)).ToList
        listOfSketchNodes.ForEach(Sub(b)
                                      dictionary.Add(b.Value, New BlockDiagramItemData(b.Value, b.TopLeftPoint, BoxW, BoxH))
                                  End Sub)
        Return dictionary
    End Function
#End Region

    ''' <summary>
    ''' Lays out the subtree of n. Children sit one row lower (BoxH + Dy) from left to right, and
    ''' n's width is the larger of the children's total span and its own width plus extra incomer
    ''' slots. Two leaf children with BoxW 40 and Dx 10 give -10 + 50 + 50 = 90.
    ''' </summary>
    Private Function GetSubNodesGeometry_Recursively(n As DistributionNode, TopLeft As Point) As Dictionary(Of DistributionNode, BlockDiagramItemData)
        Dim dictionary As New Dictionary(Of DistributionNode, BlockDiagramItemData)

        Dim TopLeftSubNode As Point = TopLeft.PolarDown(BoxH + Dy)

        ' Starting at -Dx cancels the gap counted after the last child. A leaf therefore ends at
        ' -Dx and takes BoxW through Math.Max.
        Dim wSubNodes As Double = -Dx
        Dim wExtraSources As Double = BoxW
        If n.GetType Is GetType(Pinakas) Then
            ' Each extra incomer needs one more slot of BoxW + Dx. A switchboard with 2 extra
            ' incomers needs at least 40 + 2*50 = 140.
            wExtraSources += DirectCast(n, Pinakas).ExtraIncomerCircuits.Count * (Dx + BoxW)
        End If

        For Each sn As DistributionNode In n.SubNodes
            ' The child's whole subtree is merged in. Dictionary.Add throws if a node is reachable
            ' twice in the tree.
            Dim dic As Dictionary(Of DistributionNode, BlockDiagramItemData) = GetSubNodesGeometry_Recursively(sn, TopLeftSubNode)
            For Each keyValueOBJ In dic.Keys
                dictionary.Add(keyValueOBJ, dic(keyValueOBJ))
            Next

            ' The child's own entry is present because each recursive call adds its root last.
            Dim w As Double = dictionary(sn).Width + Dx
            wSubNodes += w
            ' The next child starts to the right of this child's full subtree width plus one gap.
            TopLeftSubNode = TopLeftSubNode.Polar(0, w)
        Next
        wSubNodes = Math.Max(wSubNodes, wExtraSources)
        ' The parent box keeps its own top-left and a height of BoxH; only its width depends on
        ' the subtree.
        dictionary.Add(n, New BlockDiagramItemData(n, TopLeft, wSubNodes, BoxH))
        Return dictionary
    End Function


    ''' <summary>
    ''' Builds the group for one node. The body is chosen by exact runtime type (switchboard or
    ''' transformer); when AddCable is set, the incoming cable and devices above the box are added
    ''' too.
    ''' </summary>
    Private Function GetNodeBlockDiagramScketch(n As DistributionNode, itemdata As BlockDiagramItemData, Optional AddCable As Boolean = False) As FiguresGroup
        Dim group As New FiguresGroup(n)
        ' Midpoint of the box's top edge, used as the cable entry for nodes that are not
        ' switchboards.
        Dim mp As Point = itemdata.TopLeft.PolarRight(itemdata.Width / 2)

        Select Case True
            Case n.GetType Is GetType(Pinakas)
                AddSwitcboardScketch(group, n, itemdata)
            Case n.GetType Is GetType(Transformer)
                AddTrafosketchOrArrowAndText(group, n, itemdata)
        End Select

        If AddCable Then
            ' ADD CABLE and DEVICES BETWEEN NODES 
            Dim cable As VelmeMex.Electrical.Elements.Cable = Nothing
            Dim pinakas As Pinakas = TryCast(n, Pinakas)
            Dim CableTopPoint As New Point(mp)
            If pinakas IsNot Nothing Then
                ' Splits the top edge into slots: the incomer is at d and extra sources at 2d, 3d
                ' and so on. Width 140 with 2 extra incomers gives d = 35, so the slots are at
                ' x+35, x+70 and x+105.
                Dim d As Double = itemdata.Width / (pinakas.ExtraIncomerCircuits.Count + 2)
                ' A parent transformer is laid out with the same left edge and width as its single
                ' child, so its symbol is centred over the box. Moving it left by W/2 - d puts it
                ' over the incomer slot; for W = 140 and d = 35 that is 35. Nothing moves if its
                ' group is not yet in the document.
                If n.ParentNode IsNot Nothing AndAlso n.ParentNode.GetType Is GetType(Transformer) Then
                    Dim f = Document.GetGroup(n.ParentNode)
                    If f IsNot Nothing Then
                        Dim mat As Matrix = New Matrix()
                        mat.TranslateMatrix(-1 * New gPoint(mp.X - d - itemdata.TopLeft.X, 0))
                        f.TransformBy(mat, True)
                    End If
                End If

                ' Trafo Cable
                cable = pinakas.IncomerCable
                ' Cable and devices for a switchboard enter at the incomer slot rather than at the
                ' box midpoint.
                CableTopPoint = itemdata.TopLeft.Polar(0, d)

                If _BDS.ShowProtectiveDevices AndAlso pinakas.ParentPinakas IsNot Nothing AndAlso pinakas.ParentPanelFeedingCircuit IsNot Nothing Then
                    ' The device occupies the space from Dy to Dy + (BoxH - IncomerHeight) above
                    ' the box top, directly above the cable line.
                    Dim pt2 As Point = CableTopPoint.Polar(Math.PI / 2, Dy)
                    Dim pt1 As Point = pt2.Polar(Math.PI / 2, GetProtectiveDeviceHeigth)
                    AddProtectiveDevices(group, pt1, pt2, pinakas.ParentPanelFeedingCircuit.OvercurrentMaterial, Nothing, True)
                End If

                ' Sources generators, inverters e.t.c.
                If pinakas.ExtraSources.Any Then
                    AddExtraSources(group, itemdata, pinakas)
                End If

                ' Grid Utility

                If pinakas.ParentNode.GetType Is GetType(DistributionNode) Then
                    AddUtilityGridSymbol(group, CableTopPoint.Polar(Math.PI / 2, Dy))
                End If

            ElseIf n.ParentPanelFeedingCircuit IsNot Nothing Then
                cable = n.ParentPanelFeedingCircuit.Cable
            End If
            If cable IsNot Nothing Then
                ' The cable runs from Dy above down to the entry point on the box top.
                AddCableBetweenNodes(group, cable, CableTopPoint.Polar(Math.PI / 2, Dy), CableTopPoint)
            End If
        End If

        Return group
    End Function

    ''' <summary>
    ''' Draws a rounded box, the name just above its top-left corner, and a busbar IncomerHeight
    ''' below the top with an inset of BusbarHorizontalOverflow on each side. The voltage text
    ''' starts at the busbar's left end and wraps at the box width.
    ''' </summary>
    Private Sub AddSwitcboardScketch(fg As FiguresGroup, pinakas As Pinakas, itemdata As BlockDiagramItemData)
        ' Add switchboard
        Dim tl As Point = itemdata.TopLeft
        Dim tr As Point = tl.PolarRight(itemdata.Width)
        Dim br As Point = tr.PolarDown(itemdata.Height)
        Dim bl As Point = tl.PolarDown(itemdata.Height)
        Dim t1 As Point = tl.PolarDown(_BDS.IncomerHeight).PolarRight(BusbarHorizontalOverflow)
        Dim t2 As Point = t1.PolarRight(itemdata.Width - 2 * BusbarHorizontalOverflow)

        Dim pl As vdPolyline = Document.CreatePline(True, PenColors.White, 0, "0", {tl.TogPoint, tr.TogPoint, br.TogPoint, bl.TogPoint}, Geometry.Polyline.ClosedFlagArgument.Closed, True, Nothing, Global.VelmeMex.Drawings.Constants.LineTypes.Solid, 1, "")
        pl.FilletRadius(3)
        fg.AddFigure(pl)

        ' Add title
        fg.AddFigure(Document.CreateText(True, pinakas.ShortName, tl.PolarUp(1).TogPoint, _BDS.TextHeight, 0, PenColors.Black, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustBottom, "0", 0))

        ' Add HV/LV Bar
        fg.AddFigure(Document.CreateLine(True, PenColors.Yellow, BusBarThickness, "0", t1.TogPoint, t2.TogPoint, Global.VelmeMex.Drawings.Constants.LineTypes.Solid))

        Dim s As String = GetPinakasVoltageAndMore(pinakas)
        fg.AddFigure(Document.CreateMultilineText(True, s, t1.TogPoint, TextH2, itemdata.Width, 0, PenColors.Magenta, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustTop, "0"))

        ' Protective Devices on Incomer
        Dim mp As Point = itemdata.TopLeft.PolarRight(itemdata.Width / (pinakas.ExtraIncomerCircuits.Count + 2))
        Dim IncomerPoint As New Point(mp)
        ' The incomer device hangs from the box top down to the busbar. The switch disconnector is
        ' used when there is no overcurrent material. If both are Nothing, AddProtectiveDevices
        ' draws nothing.
        If _BDS.ShowIncomerProtectiveDevices Then
            If pinakas.IncomerCircuit.OvercurrentMaterial IsNot Nothing Then
                AddProtectiveDevices(fg, IncomerPoint, IncomerPoint.Polar(1.5 * Math.PI, _BDS.IncomerHeight), pinakas.IncomerCircuit.OvercurrentMaterial, Nothing, False)
            Else ' Bus =>Trafo : Add switch_disconnect if there is not 
                AddProtectiveDevices(fg, IncomerPoint, IncomerPoint.Polar(1.5 * Math.PI, _BDS.IncomerHeight), pinakas.IncomerCircuit.SwitchDisconnector, Nothing, False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' The first line is the working voltage, with Ik appended only in the HV application when
    ''' ShowIkmax is set. The second line shows total voltage drop plus Q or P for low-voltage
    ''' boards (Q when capacitor kVAr exceed absorbed kW, so 12 kVAr against 10 kW gives Q), and
    ''' only P otherwise.
    ''' </summary>
    Private Function GetPinakasVoltageAndMore(pinakas As Pinakas) As String
        Dim s As String = pinakas.WorkingVoltage

        If Application.Current.Id = ApplicationID.ELEC_HVELEC And _BDS.ShowIkmax Then
            s &= $" Ik={pinakas.Ik:N1}kA"
        End If

        If pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
            If pinakas.kVAROfCapacitors > pinakas.kWFinalAbsorbed Then
                s &= $"{vbCrLf}ΔUtotal={pinakas.DUTotal:N2} %, Q={pinakas.kVAROfCapacitors:N2} kVAr"
            Else
                s &= $"{vbCrLf}ΔUtotal={pinakas.DUTotal:N2} %, P={pinakas.kWFinalAbsorbed:N2} kW"
            End If
        Else
            s &= $"{vbCrLf}P={pinakas.kWFinalAbsorbed:N2} kW"
        End If
        Return s
    End Function

    ''' <summary>
    ''' Fills the block attributes, then scales the insert evenly so its height equals BoxH. A block
    ''' 20 high with BoxH 40 gets scale 2.
    ''' </summary>
    Private Sub AddTrafoSketchSymbol(fg As FiguresGroup, trafo As Transformer, inspoint As gPoint)
        Dim dic = New Dictionary(Of String, String)
        dic.Add("TRAFO_NAME", trafo.ShortName)
        dic.Add("TRAFO_KVA", $"Sn = {trafo.kVA:N0}kVA")
        dic.Add("TRAFO_VOLTS", trafo.Ratio)
        Dim blData = dic

        ' Inserts the shared transformer block on layer "0" with the attribute values above.
        Dim ins As vdInsert = Document.InsertBlock(_trafo, inspoint, 0, 1, "0", "", blData, True)

        Dim scale As Double = BoxH / ins.BoundingBox.Height
        ins.Xscale = scale
        ins.Yscale = scale
        ins.Update
        fg.AddFigure(ins)


    End Sub
    ''' <summary>
    ''' Same pattern as the transformer symbol, but the inverter block is read from its file on each
    ''' call and scaled to the full BoxH.
    ''' </summary>
    Private Sub AddInverterSketchSymbol(fg As FiguresGroup, inv As Elements.Inverter, inspoint As gPoint)
        Dim dic = New Dictionary(Of String, String)
        dic.Add("NAME", inv.ShortName)
        dic.Add("VOLTS", $"{inv.Phases}~{inv.Voltage:N0} V")
        dic.Add("KVA", $"Sn = {inv.kVA:N0} kVA")
        Dim blData = dic

        Dim ins As vdInsert = Document.InsertBlock(BlockFullPath("_PV_INVERTER.dwg"), inspoint, "0", 0, 1, "", "", blData, True)
        Dim scale As Double = BoxH / ins.BoundingBox.Height
        ins.Xscale = scale
        ins.Yscale = scale
        ins.Update
        fg.AddFigure(ins)

    End Sub
    ''' <summary>
    ''' UPS symbol, built the same way as the inverter and scaled to the full BoxH.
    ''' </summary>
    Private Sub AddUPSSketchSymbol(fg As FiguresGroup, ups As Elements.UPS, inspoint As gPoint)
        Dim dic = New Dictionary(Of String, String)
        dic.Add("NAME", ups.ShortName)
        dic.Add("VOLTS", $"{ups.Phases}~{ups.Voltage:N0} V")
        dic.Add("KVA", $"Sn = {ups.kVA:N0} kVA")
        Dim blData = dic

        Dim ins As vdInsert = Document.InsertBlock(BlockFullPath("_UPS.dwg"), inspoint, "0", 0, 1, "", "", blData, True)
        Dim scale As Double = BoxH / ins.BoundingBox.Height
        ins.Xscale = scale
        ins.Yscale = scale
        ins.Update
        fg.AddFigure(ins)

    End Sub
    ''' <summary>
    ''' Generator symbol. The extra division by 2 makes it half of BoxH tall.
    ''' </summary>
    Private Sub AddGeneratorSketchSymbol(fg As FiguresGroup, gen As Elements.Generator, inspoint As gPoint)
        Dim dic = New Dictionary(Of String, String)
        dic.Add("NAME", gen.ShortName)
        dic.Add("VOLTS", $"{gen.Phases}~{gen.Voltage:N0} V")
        dic.Add("KVA", $"Sn = {gen.kVA:N0} kVA")
        Dim blData = dic

        Dim ins As vdInsert = Document.InsertBlock(BlockFullPath("_GENERATOR_Y.dwg"), inspoint, "0", 0, 1, "", "", blData, True)
        Dim scale As Double = BoxH / ins.BoundingBox.Height / 2
        ins.Xscale = scale
        ins.Yscale = scale
        ins.Update
        fg.AddFigure(ins)

    End Sub
    ''' <summary>
    ''' Medium-voltage generator symbol using the wind turbine block, scaled to half of BoxH.
    ''' </summary>
    Private Sub AddMVGeneratorsSketchSymbol(fg As FiguresGroup, gen As Elements.MVGenerator, inspoint As gPoint)
        Dim dic = New Dictionary(Of String, String)
        dic.Add("NAME", gen.ShortName)
        dic.Add("VOLTS", $"{gen.Phases}~{gen.Voltage:N0} V")
        dic.Add("KVA", $"Sn = {gen.kVA:N0} kVA")
        Dim blData = dic

        Dim ins As vdInsert = Document.InsertBlock(BlockFullPath("_WINDTURBINE.dwg"), inspoint, "0", 0, 1, "", "", blData, True)
        Dim scale As Double = BoxH / ins.BoundingBox.Height / 2
        ins.Xscale = scale
        ins.Yscale = scale
        ins.Update
        fg.AddFigure(ins)

    End Sub


    ''' <summary>
    ''' A transformer with no sub nodes but a linked switchboard is drawn as a downward arrow with a
    ''' "to transformer / to switchboard" label, and the method returns early. Every other
    ''' transformer gets the full symbol.
    ''' </summary>
    Private Sub AddTrafosketchOrArrowAndText(fg As FiguresGroup, trafo As Transformer, itemdata As BlockDiagramItemData)
        ' Add Transformer
        Dim mp As Point = itemdata.TopLeft.PolarRight(itemdata.Width / 2)

        If trafo.SubNodes.Count = 0 AndAlso trafo.Pinakas IsNot Nothing Then
            Dim p0 As gPoint = mp.TogPoint
            ' With BoxH 40 the shaft is 10 long. The triangle's base is 5 below the top and 10
            ' wide, and its tip is at the shaft end, so it points down.
            Dim pArrowEnd As gPoint = p0.Polar(Math.PI * 3 / 2, BoxH / 4)
            Dim pLineEnd As gPoint = p0.Polar(Math.PI * 3 / 2, BoxH / 8).Polar(Math.PI, BoxH / 8)
            Dim pTriangleEnd As gPoint = pLineEnd.Polar(0, BoxH / 4)
            ' The label sits two cable-text heights below the arrow tip and is centred on it.
            Dim ptext As gPoint = pArrowEnd.Polar(3 * Math.PI / 2, TextH3 * 2)

            fg.AddFigure(Document.CreateLine(True, PenColors.Yellow, 0, "0", p0, pArrowEnd, Global.VelmeMex.Drawings.Constants.LineTypes.Solid))
            fg.AddFigure(Document.CreatePline(True, PenColors.Yellow, 0, "0", {pLineEnd, pArrowEnd, pTriangleEnd}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Global.VelmeMex.Drawings.Constants.LineTypes.Solid, 1, ""))
            Dim s As String = $"{_Strings.LocalizedString("ToTransformer")}: {trafo.ShortName}{vbCrLf}{_Strings.LocalizedString("ToSwitchBoard")}: {trafo.Pinakas.ShortName}"
            fg.AddFigure(Document.CreateMultilineText(True, s, ptext, TextH3, BoxW, 0, PenColors.Yellow, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustBaseLine, "0"))
            Exit Sub
        End If

        ' The symbol is inserted one BoxH below the top-edge midpoint, which is the bottom centre
        ' of the box.
        AddTrafoSketchSymbol(fg, trafo, mp.Polar(1.5 * Math.PI, BoxH).TogPoint)


    End Sub

    ''' <summary>
    ''' The grid symbol shows the MV voltage in kV and the grid's maximum MVA from the electrical
    ''' settings, scaled to half of BoxH.
    ''' </summary>
    Private Sub AddUtilityGridSymbol(fg As FiguresGroup, p0 As Point)
        Dim dic = New Dictionary(Of String, String)
        dic.Add("NAME", "Grid")
        dic.Add("VOLTS", $"Un={ _ES.MediumVoltageULL:N1} kV")
        dic.Add("KVA", $"Sn= {_ES.GridMVAmax:N0} MVA")
        Dim blData = dic

        Dim ins As vdInsert = Document.InsertBlock(BlockFullPath("_GRID.dwg"), p0.TogPoint, "0", 0, 1, "", "", blData, True)
        Dim scale As Double = BoxH / ins.BoundingBox.Height / 2
        ins.Xscale = scale
        ins.Yscale = scale
        ins.Update
        fg.AddFigure(ins)

    End Sub

    ''' <summary>
    ''' Places one symbol per extra source along the top slots, starting at 2d. Each source's lower
    ''' end is ExtraSourceVerticalMargin above the box top. A cable runs from that end down to the
    ''' box top, and an optional incomer device hangs below the top.
    ''' </summary>
    Private Sub AddExtraSources(fg As FiguresGroup, s As BlockDiagramItemData, pinakas As Pinakas)
        Dim d As Double = s.Width / (pinakas.ExtraIncomerCircuits.Count + 2)
        Dim x As Double = s.TopLeft.PolarRight(2 * d).X
        ' The source centre is half of ExtraSourceHeight above the lower end, so the symbols are
        ' inserted at their lower end.
        Dim pSource As Point = New Point(x, s.TopLeft.Y + _BDS.ExtraSourceVerticalMargin + _BDS.ExtraSourceHeight / 2, 0, -1, -1)
        Dim BelowSource As Point = pSource.PolarDown(_BDS.ExtraSourceHeight / 2)
        Dim pLowSS As Point = New Point(BelowSource.X, s.TopLeft.Y, 0, -1, -1)
        For Each src As Source In pinakas.ExtraSources
            Select Case True
                Case src.GetType Is GetType(Transformer)
                    Dim tr As Transformer = DirectCast(src, Transformer)
                    AddTrafoSketchSymbol(fg, tr, BelowSource.TogPoint)
                    Dim pp As Point = BelowSource.Polar(Math.PI / 2, BoxH)
                    ' Fixed upper end for the medium-voltage cable, BoxH + 2*Dy above the box top.
                    ' With BoxH 40 and Dy 10 that is 60 above.
                    Dim ps As Point = pLowSS.PolarUp(BoxH + 2 * Dy)
                    ' With exactly one main MV switchboard the feeding cable is drawn as a line.
                    ' Otherwise an upward arrow and a "from switchboard" label stand in for it.
                    If ElectricalProject.GetMainMediumVoltagePinakes(_Project.PPCNode).Count = 1 Then
                        AddCableBetweenNodes(fg, tr.MediumVoltageCable, ps, pp)
                    Else
                        'ADD A TXT WITH THE CABLE IN
                        Dim t1 As Point = pp.Polar(Math.PI / 2, BoxH / 8).Polar(Math.PI, BoxH / 8)
                        Dim t2 As Point = t1.Polar(0, BoxH / 4)
                        Dim ptext As Point = pp.Polar(Math.PI / 2, BoxH / 8 + TextH3)
                        Dim s1 As String = $"{_Strings.LocalizedString("FromSwitchBoard")}: {tr.ParentNode.ShortName}"
                        fg.AddFigure(Document.CreatePline(True, PenColors.Yellow, 0, "0", {t1.TogPoint, pp.TogPoint, t2.TogPoint}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Global.VelmeMex.Drawings.Constants.LineTypes.Solid, 1, ""))
                        fg.AddFigure(Document.CreateMultilineText(True, s1, ptext.TogPoint, TextH3, BoxW, 0, PenColors.Yellow, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustBottom, "0"))
                    End If
                ' Matching is on exact runtime type. A source of any other type gets no symbol but
                ' still gets its cable.
                Case src.GetType Is GetType(Inverter)
                    AddInverterSketchSymbol(fg, src, BelowSource.TogPoint)
                Case src.GetType Is GetType(UPS)
                    AddUPSSketchSymbol(fg, src, BelowSource.TogPoint)
                Case src.GetType Is GetType(Generator)
                    AddGeneratorSketchSymbol(fg, src, BelowSource.TogPoint)
                Case src.GetType Is GetType(MVGenerator)
                    AddMVGeneratorsSketchSymbol(fg, src, BelowSource.TogPoint)
            End Select
            ' Every extra source's incomer circuit supplies the cable drawn from the source down
            ' to the box top.
            AddCableBetweenNodes(fg, pinakas.GetExtraIncomerCircuit(src).Cable, BelowSource, pLowSS)

            If _BDS.ShowIncomerProtectiveDevices Then
                Dim incCircuit As Circuit = pinakas.GetExtraIncomerCircuit(src)
                AddProtectiveDevices(fg, pLowSS, pLowSS.PolarDown(_BDS.IncomerHeight), incCircuit.OvercurrentMaterial, Nothing, False)
            End If

            ' Moves the next source one slot to the right. With d = 35 the sources fall at x+70,
            ' x+105 and so on.
            BelowSource = BelowSource.PolarRight(d)
            pLowSS = pLowSS.PolarRight(d)
        Next

    End Sub

    ''' <summary>
    ''' Draws the cable as a line. The cable form is written vertically just left of the midpoint,
    ''' and the enabled data lines are written just right of it, wrapped at width Dy.
    ''' </summary>
    Private Sub AddCableBetweenNodes(fg As FiguresGroup, cable As VelmeMex.Electrical.Elements.Cable, p1 As Point, p2 As Point)
        fg.AddFigure(Document.CreateLine(True, PenColors.Yellow, 0, "0", p1.TogPoint, p2.TogPoint, Global.VelmeMex.Drawings.Constants.LineTypes.Solid))
        ' cable name , dU1

        Dim pt As Point = p1.Middle(p2).PolarLeft(TextH3)
        Dim pb As Point = p1.Middle(p2).PolarRight(TextH3)

        Dim t1 As vdMText = Document.CreateMultilineText(True, cable.Form, pt.TogPoint, TextH3, Dy, 0, PenColors.Cyan, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustBottom, "0")
        ' Rotating by π/2 makes the form text run along a vertical cable.
        t1.Rotation = Math.PI / 2
        t1.Update
        fg.AddFigure(t1)

        Dim sPowers As String = ""
        ' Power is shown only for low-voltage circuits: Q when capacitor kVAr exceed absorbed kW,
        ' otherwise P. An extra incomer whose load is a Source shows its kVA rating instead.
        If cable.Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
            If cable.Circuit.Pinakas.kVAROfCapacitors > cable.Circuit.Pinakas.kWFinalAbsorbed Then
                sPowers = $"Q={cable.Circuit.Pinakas.kVAROfCapacitors:N1} kVAr"
            Else
                sPowers = $"P={cable.Circuit.Pinakas.kWFinalAbsorbed:N1} kW"
            End If
            If cable.Circuit.IsExtraIncomer Then
                Dim s As Source = TryCast(cable.Circuit.Load.SubNode, Source)
                If s IsNot Nothing Then
                    sPowers = $"S={s.kVA:N0} kVA"
                End If

            End If
        End If

        ' Each enabled field becomes its own line ending in CRLF, so the text grows downward from
        ' its top-left anchor.
        Dim stext As String = ""
        If _BDS.ShowCableLength Then
            stext &= $"L={cable.Length:N2} m" & vbCrLf
        End If

        If _BDS.ShowCableIb Then
            stext &= $"Ib={cable.Ib:N1} A" & vbCrLf
        End If
        If _BDS.ShowCableIr Then
            stext &= $"Ir={cable.Ir:N1} A" & vbCrLf
        End If
        If _BDS.ShowCableIz Then
            stext &= $"Iz={cable.Iz:N1} A" & vbCrLf
        End If
        If _BDS.ShowCableDU Then
            stext &= $"ΔUcable={cable.DU:N2} %" & vbCrLf
        End If
        If _BDS.ShowPower Then
            If sPowers <> "" Then
                stext &= sPowers & vbCrLf
            End If
        End If

        Dim t As vdMText = Document.CreateMultilineText(True, stext, pb.TogPoint, TextH3, Dy, 0, PenColors.Cyan, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustTop, "0")
        t.Update
        fg.AddFigure(t)
    End Sub

    ''' <summary>
    ''' Draws an optional busbar material with a dot and a sub-busbar below it, then the main
    ''' material from the resulting point with an optional dot. A line runs from the bottom of the
    ''' symbol to LowerPoint. Every call in this class passes Nothing as the busbar material.
    ''' </summary>
    Private Sub AddProtectiveDevices(ByVal fg As FiguresGroup, UpperPoint As Point, LowerPoint As Point,
                                ByVal Material As SwitchgearMaterial, Optional BusBarMaterial As SwitchgearMaterial = Nothing, Optional AddUpperConnectionDot As Boolean = True)

        Dim up As gPoint = UpperPoint.TogPoint
        If BusBarMaterial IsNot Nothing Then
            Dim bbs As Singleline.SingleLineSketch = GetMaterialSketch(BusBarMaterial, up, up, 1, 10)
            fg.AddSubGroup(bbs)
            fg.AddFigure(Document.CreateCircle(True, PenColors.Yellow, 0, "", up, ConnectionCircleRadious, True))
            ' Moving down by the symbol height makes the sub-busbar, and any material after it,
            ' start below the busbar symbol.
            up = up.Polar(1.5 * Math.PI, GetMaterialSymbolHeight(BusBarMaterial.LibMaterial))
            fg.AddFigure(Document.CreateLine(True, PenColors.Yellow, BusBarThickness, "0", up.Polar(Math.PI, BlockSubBusbarLength / 2), up.Polar(0, BlockSubBusbarLength / 2), Global.VelmeMex.Drawings.Constants.LineTypes.Solid))
        End If

        If Material IsNot Nothing Then
            Dim incomerSketch As Singleline.SingleLineSketch = GetMaterialSketch(Material, up, up, 1, 10)
            fg.AddSubGroup(incomerSketch)

            If AddUpperConnectionDot Then
                fg.AddFigure(Document.CreateCircle(True, PenColors.Yellow, 0, "", up, ConnectionCircleRadious, True))
            End If

            ' The connecting line starts at the symbol's height below the upper point. When the
            ' material has no single-line symbol, it starts at the upper point itself.
            fg.AddFigure(Document.CreateLine(True, PenColors.Yellow, 0, "0", up.Polar(1.5 * Math.PI, GetMaterialSymbolHeight(Material.LibMaterial)), LowerPoint.TogPoint, Global.VelmeMex.Drawings.Constants.LineTypes.Solid))
        End If

    End Sub

    ''' <summary>
    ''' Creates a sketch for one switchgear material and registers it as its own document group
    ''' before inserting the block. MCCBs and ACBs used for overcurrent protection also get a
    ''' settings block, with labels such as "I1=250A" and "t1=0.40s".
    ''' </summary>
    Private Function GetMaterialSketch(ByVal m As Elements.SwitchgearMaterial, ByVal pt As gPoint, p0 As gPoint, Optional NoOfSimilar As Integer = 1, Optional DistanceBetween As Integer = 10) As Singleline.SingleLineSketch
        Dim incomer As Boolean = m.ItemWithMaterials Is m.ItemWithMaterials.Pinakas.IncomerCircuit
        Dim sketch As Singleline.SingleLineSketch = New Singleline.SingleLineSketch(m)
        Document.AddGroup(sketch)
        Dim ins As vdInsert = GetSwitchgearMaterialvdInsert(sketch, pt, "")

        If m.ApplicationField = Libraries.Material.ApplicationsField.OverCurrentProtection Then
            If m.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.MCCB Or m.ProtectiveDevice = Libraries.Material.ProtectiveDeviceTypes.ACB Then

                Dim mccbSettings As MCCBSettings = m.Settings
                Dim bl As vdBlock = Document.LoadBlock(BlockFullPath(mccbSettings.SinglelineSettingsBlock), "")
                Dim blattributes = New Dictionary(Of String, String)
                blattributes.Add("I1", $"I1={mccbSettings.I1:N0}A")
                blattributes.Add("I2", $"I2={mccbSettings.I2:N0}A")
                blattributes.Add("I3", $"I3={mccbSettings.I3:N0}A")
                blattributes.Add("t1", $"t1={mccbSettings.t1:N2}s")
                blattributes.Add("t2", $"t2={mccbSettings.t2:N2}s")
                ' The settings block is inserted at the same point as the device symbol, using the
                ' block named in the breaker's settings.
                sketch.AddFigure(Document.InsertBlock(bl, pt, 0, 1, "0", "", blattributes, True))
            End If
        End If

        ' The recorded bounding box and connection point come from the main device insert only.
        sketch.MaterialsBB = ins.BoundingBox
        sketch.ConnectionPoint = pt


        Return sketch

    End Function

    Private Function GetSwitchgearMaterialvdInsert(ByVal sketch As Singleline.SingleLineSketch, InsPoint As gPoint, Optional NewItemNo As String = "") As vdInsert
        Dim m As Elements.SwitchgearMaterial = sketch.Element
        Dim bl As vdBlock = Nothing

        ' The material's own block is loaded only when it has no accessories. A missing file falls
        ' back to the placeholder block.
        If m.Accessories.Count = 0 Then
            bl = Document.LoadBlock(m.BlockFullPath, "")
            If bl Is Nothing Then
                bl = _MissingMaterialBlock

            End If
        End If
        Dim blData = m.Attributes
        ' An item number replaces ITEM_NO only when it is non-empty. Callers here pass "", so the
        ' material's attributes are used as they are.
        If NewItemNo <> "" Then
            blData("ITEM_NO") = NewItemNo
        End If

        Dim ins As vdInsert = Document.InsertBlock(bl, InsPoint, 0, 1, "0", "", blData, False)

        sketch.AddFigure(ins)

        ' Forces every figure of the sketch to the foreground colour instead of inheriting it from
        ' the block or layer.
        For Each fig As vdFigure In sketch.GetFigures(True)
            fig.PenColor.ByBlock = False
            fig.PenColor.ByLayer = False
            fig.PenColor.IsForGround = True

            fig.Update
        Next

        Return ins

    End Function

    ''' <summary>
    ''' Returns 0 when the material has no single-line symbol, so connecting lines then start at the
    ''' insertion point.
    ''' </summary>
    Private Function GetMaterialSymbolHeight(m As Libraries.Material) As Double
        If m.SinglelineSymbol Is Nothing Then
            Return 0
        Else
            Return m.SinglelineSymbol.BlockY
        End If


    End Function

    ''' <summary>
    ''' Space left above a box for a protective device: BoxH minus the incomer height. With 40 and
    ''' 10 that is 30.
    ''' </summary>
    Private Function GetProtectiveDeviceHeigth() As Double
        Return BoxH - _BDS.IncomerHeight
    End Function

    ''' <summary>
    ''' Adds five named layers with colours, line types and weights. Content placed on "UNVISIBLE"
    ''' is hidden because that layer is frozen.
    ''' </summary>
    Public Sub SetRiserDocumentPropertiesAndLayers()

        With Document.vdDoc
            Dim layer As vdLayer = .Layers.Add("ELECTRICAL")
            layer.PenColor.ColorIndex = 40
            layer.LineType = .LineTypes.FindName("DOT")
            layer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.LW_30

            layer = .Layers.Add("DIMENSIONS")
            layer.PenColor.ColorIndex = 82
            layer.LineType = .LineTypes.FindName("CONTINUOUS")
            layer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.LW_DEFAULT

            layer = .Layers.Add("FORM")
            layer.PenColor.SystemColor = System.Drawing.Color.White

            layer = .Layers.Add("NODES")
            layer.PenColor.SystemColor = System.Drawing.Color.Green

            layer = .Layers.Add("UNVISIBLE")
            layer.PenColor.SystemColor = System.Drawing.Color.Green
            layer.Frozen = True
        End With

    End Sub
    ''' <summary>
    ''' Inverter-diagram settings, read fresh from the electrical settings on each access.
    ''' </summary>
    Private ReadOnly Property _IDS As InverterDiagramSettings
        Get
            Return _ES.InverterDiagramSettings
        End Get
    End Property
    ''' <summary>
    ''' Draws mppt Strings and Inverter
    ''' </summary>
    Public Sub DrawMPPTDiagram(MPPT As Elements.MPPT)

        ' Redraw is disabled while the string, MPPT and inverter groups are built.
        Document.DisableRedraw = True
        Document.ClearEntities(False)
        Dim pb As New gPoint(0, 0)
        Dim cableDrawLength As Double = _IDS.CableTextHeight

        ' Stacks each string's sketch downward from the origin, ModuleHeight + DistanceDy3 apart.
        For Each n As DistributionNode In MPPT.SubNodes
            Dim s As PVString = n
            Document.AddGroup(s.GetDiagramSketch(Document, pb, _IDS))
            pb = pb.Polar(1.5 * Math.PI, _IDS.ModuleHeight + _IDS.DistanceDy3)
        Next


        Dim bb As VectorDraw.Geometry.Box = Document.GetBoundingBox()
        ' The MPPT is placed DistanceDx3 to the right of the widest string sketch.
        Dim maxStringWidth As Double = bb.Right + _IDS.DistanceDx3
        ' With 3 strings, ModuleHeight 10 and DistanceDy3 5 the MPPT is 4.5*10 + 2*5 = 55 tall. It
        ' runs from 1.5*ModuleHeight above the origin down to the bottom point.
        Dim MPPTHeight As Double = (MPPT.SubNodes.Count + 1.5) * _IDS.ModuleHeight + (MPPT.SubNodes.Count - 1) * _IDS.DistanceDy3
        Dim iPointTop As New gPoint(maxStringWidth, 1.5 * _IDS.ModuleHeight)
        Dim iPointBottom As gPoint = iPointTop.Polar(1.5 * Math.PI, MPPTHeight)

        For Each n As PVString In MPPT.SubNodes
            Dim groupFiguresPvString As FiguresGroup = Document.GetGroup(n)
            If Not groupFiguresPvString Is Nothing Then
                Dim listPoint1s As New List(Of vdPoint)
                Dim listPoint2s As New List(Of vdPoint)
                ' Labelled points inside each string sketch mark where its connections leave.
                ' Labels are matched ignoring case, and the last "p4d" and the last "p5d" found
                ' are used.
                For Each fig As vdFigure In groupFiguresPvString.GetFigures(False)
                    If TypeOf fig Is vdPoint Then
                        Dim p As vdPoint = DirectCast(fig, vdPoint)
                        If p.Label.ToLowerInvariant = "p4d" Then
                            listPoint1s.Add(p)
                        ElseIf p.Label.ToLowerInvariant = "p5d" Then
                            listPoint2s.Add(p)
                        End If
                    End If
                Next

                If listPoint1s.Count > 0 Then
                    Dim p1 = listPoint1s(listPoint1s.Count - 1)
                    Dim p1gp As New gPoint(p1.InsertionPoint.x, p1.InsertionPoint.y)
                    Dim p2gp As New gPoint(maxStringWidth, p1.InsertionPoint.y)
                    ' The cable form goes half a text height above the midpoint of the run from
                    ' p4d to the MPPT, and the length goes one and a half text heights below it.
                    Dim txtPosition As gPoint = gPoint.MidPoint(p1gp, p2gp).Polar(Math.PI / 2, 0.5 * cableDrawLength)
                    Dim txtPosition2 As gPoint = gPoint.MidPoint(p1gp, p2gp).Polar(1.5 * Math.PI, 1.5 * cableDrawLength)
                    groupFiguresPvString.AddFigure(New vdText(Document.vdDoc, n.CableForm, txtPosition, cableDrawLength, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustVCenter, Nothing))
                    groupFiguresPvString.AddFigure(New vdText(Document.vdDoc, $"L={n.CableLength:N1} m", txtPosition2, cableDrawLength, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustVCenter, Nothing))
                End If

                If listPoint2s.Count > 0 Then
                    Dim p1 = listPoint2s(listPoint2s.Count - 1)
                    Dim p1gp As New gPoint(p1.InsertionPoint.x, p1.InsertionPoint.y)
                    Dim p2gp As New gPoint(maxStringWidth, p1.InsertionPoint.y)
                    ' A dashed line links the p5d point horizontally to the MPPT's x position.
                    groupFiguresPvString.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p1gp, p2gp)) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10})

                End If
            End If

        Next

        Document.AddGroup(MPPT.GetDiagramScketch(Document, iPointBottom, iPointTop, _IDS))

        ' The bounding box is measured again after the MPPT is added, so the inverter spans the
        ' full height at the right edge of everything drawn so far.
        bb = Document.GetBoundingBox
        maxStringWidth = bb.Right
        Dim bottomy = bb.Bottom
        Dim Topy = bb.Top
        Dim iini As New gPoint(maxStringWidth, bottomy)
        Dim fin As New gPoint(maxStringWidth, Topy)
        Document.AddGroup(MPPT.Inverter.GetDiagramScketch(Document, iini, fin, _IDS))

        Document.DisableRedraw = False


    End Sub
    ''' <summary>
    ''' Draws every MPPT of an inverter with its strings, skipping battery sub nodes. The strings of
    ''' all MPPTs are stacked downward, each MPPT is placed beside its strings, and the inverter is
    ''' drawn at the far right across the full height.
    ''' </summary>
    Public Sub DrawPVInstallationDiagramAroundAnInverter(INV As Elements.Inverter)

        Document.DisableRedraw = True
        Document.ClearEntities(False)
        Dim pb As New gPoint(0, 0)
        Dim cableDrawLength As Double = _IDS.CableTextHeight

        For Each n As DistributionNode In INV.SubNodes
            If TypeOf (n) Is Battery Then
                Continue For
            Else
                For Each s As PVString In n.SubNodes
                    Document.AddGroup(s.GetDiagramSketch(Document, pb, _IDS))
                    ' After the last string of an MPPT the step grows to 2.5*ModuleHeight +
                    ' DistanceDy4, which separates one MPPT's strings from the next.
                    If s Is n.SubNodes.LastItem Then
                        pb = pb.Polar(1.5 * Math.PI, 2.5 * _IDS.ModuleHeight + _IDS.DistanceDy4)
                    Else
                        pb = pb.Polar(1.5 * Math.PI, _IDS.ModuleHeight + _IDS.DistanceDy3)
                    End If
                Next
            End If

        Next

        Dim bb As VectorDraw.Geometry.Box = Document.GetBoundingBox()
        Dim maxStringWidth As Double = bb.Right + _IDS.DistanceDx3
        ' The same height is used for every MPPT, sized from the inverter's inputs per MPPT. An
        ' MPPT with exactly that many strings advances by the same pitch as its MPPT sketch. With
        ' 2 inputs, ModuleHeight 10, Dy3 5 and Dy4 20, both advance by 40 + 20 = 60.
        Dim MPPTHeight As Double = (INV.InputsPerMPPT + 1.5) * _IDS.ModuleHeight + (INV.InputsPerMPPT - 1) * _IDS.DistanceDy3

        Dim iPointTop As New gPoint(maxStringWidth, 1.5 * _IDS.ModuleHeight)
        Dim iPointBottom As gPoint = iPointTop.Polar(1.5 * Math.PI, MPPTHeight)

        'We Need to call Mppt.GetDiagramScketch
        For Each mpptNoNode As DistributionNode In INV.SubNodes
            If TypeOf (mpptNoNode) Is Battery Then
                Continue For
            Else
                Dim mppt As Elements.MPPT = DirectCast(mpptNoNode, Elements.MPPT)
                For Each n As PVString In mppt.SubNodes

                    Dim groupFiguresPvString As FiguresGroup = Document.GetGroup(n)
                    If Not groupFiguresPvString Is Nothing Then
                        Dim listPoint1s As New List(Of vdPoint)
                        Dim listPoint2s As New List(Of vdPoint)
                        For Each fig As vdFigure In groupFiguresPvString.GetFigures(False)
                            If TypeOf fig Is vdPoint Then
                                Dim p As vdPoint = DirectCast(fig, vdPoint)
                                If p.Label.ToLowerInvariant = "p4d" Then
                                    listPoint1s.Add(p)
                                ElseIf p.Label.ToLowerInvariant = "p5d" Then
                                    listPoint2s.Add(p)
                                End If
                            End If
                        Next

                        If listPoint1s.Count > 0 Then
                            Dim p1 = listPoint1s(listPoint1s.Count - 1)
                            Dim p1gp As New gPoint(p1.InsertionPoint.x, p1.InsertionPoint.y)
                            Dim p2gp As New gPoint(maxStringWidth, p1.InsertionPoint.y)
                            Dim txtPosition As gPoint = gPoint.MidPoint(p1gp, p2gp).Polar(Math.PI / 2, 0.5 * cableDrawLength)
                            Dim txtPosition2 As gPoint = gPoint.MidPoint(p1gp, p2gp).Polar(1.5 * Math.PI, 1.5 * cableDrawLength)
                            ' Unlike the single-MPPT diagram, the p4d run also gets a solid red
                            ' line under its texts.
                            groupFiguresPvString.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p1gp, p2gp)) With {.PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Red), .PenWidth = 1})
                            groupFiguresPvString.AddFigure(New vdText(Document.vdDoc, n.CableForm, txtPosition, cableDrawLength, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustVCenter, Nothing))
                            groupFiguresPvString.AddFigure(New vdText(Document.vdDoc, $"L={n.CableLength.ToString("N1")} m", txtPosition2, cableDrawLength, VectorDraw.Professional.Constants.VdConstHorJust.VdTextJustCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextJustVCenter, Nothing))
                        End If

                        If listPoint2s.Count > 0 Then
                            Dim p1 = listPoint2s(listPoint2s.Count - 1)
                            Dim p1gp As New gPoint(p1.InsertionPoint.x, p1.InsertionPoint.y)
                            Dim p2gp As New gPoint(maxStringWidth, p1.InsertionPoint.y)
                            groupFiguresPvString.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p1gp, p2gp)) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10, .PenWidth = 1})
                        End If
                    End If

                Next
                ' Each MPPT sketch is drawn beside its strings, and the next one moves down by
                ' MPPTHeight + DistanceDy4.
                Document.AddGroup(mppt.GetDiagramScketch(Document, iPointBottom, iPointTop, _IDS))
                iPointTop = iPointTop.Polar(1.5 * Math.PI, MPPTHeight + _IDS.DistanceDy4)
                iPointBottom = iPointBottom.Polar(1.5 * Math.PI, MPPTHeight + _IDS.DistanceDy4)

            End If
        Next

        ' Re-measured after all MPPTs are added, so the inverter spans from the lowest to the
        ' highest drawn figure.
        bb = Document.GetBoundingBox
        maxStringWidth = bb.Right
        Dim bottomy = bb.Bottom
        Dim Topy = bb.Top
        Dim iini As New gPoint(maxStringWidth, bottomy)
        Dim fin As New gPoint(maxStringWidth, Topy)

        Document.AddGroup(INV.GetDiagramScketch(Document, iini, fin, _IDS))

        Document.DisableRedraw = False

    End Sub
End Class
End Namespace
