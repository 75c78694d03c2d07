' Draws an electrical riser diagram into a VectorDraw document: horizontal floor lines stacked by
' elevation, one box per distribution node on its floor, and red cable routes with rotated cable
' data from each node's feeder. DrawRiserDiagram drives the whole run. It clears the document, may
' draw a page form, builds the floor lines into _FloorPoints, and asks a tree layout for every
' node's box position, stored in _dictBlockItemData. It then draws each node's figures group from
' those two dictionaries. Sizes and spacings are read live from the project's
' ElectricalRiserSettings, while the meter, grid and transformer blocks and the layers are set up
' once in the constructor.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Printing
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Math
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches
    ''' <summary>
    ''' Holds one project and one target document; the two dictionaries below are rebuilt by each
    ''' DrawRiserDiagram call and read by the drawing helpers during that call.
    ''' </summary>
    Public Class RiserWithStack
        Protected _Project As ElectricalProject
        Public Document As Document
        Protected _Strings As LocalizedStrings
        ''' <summary>
        ''' Maps each floor to the start and end points of its elevation line; GetNodeTopLeft_Y and
        ''' the layout read the Y of the start point.
        ''' </summary>
        Private _FloorPoints As Dictionary(Of Floor, TSystem.Tuple(Of gPoint, gPoint))
        ''' <summary>
        ''' Maps each node to its laid-out box; cable drawing looks up a subnode's parent
        ''' switchboard here, so it must be filled before any box is drawn.
        ''' </summary>
        Private _dictBlockItemData As Dictionary(Of DistributionNode, BlockDiagramItemData)

#Region "    CircuitDiagram components "
        Private _block_kwh As vdBlock
        Private _block_grid As vdBlock
        Private _block_trafo As vdBlock

#End Region

        ''' <summary>
        ''' Document is assigned before the LoadBlock calls because they go through it, and the
        ''' layers are created last on the same document.
        ''' </summary>
        Public Sub New(Doc As Document, Project As ElectricalProject)
            Me._Project = Project
            ' The string table path includes the current application language, so labels follow
            ' the language active at construction time.
            Me._Strings = New LocalizedStrings($"electrical\pnlRiser_{Application.Current.Language}")
            Me.Document = Doc

#Region "    Circuit diagram Components "
            _block_kwh = Document.LoadBlock(BlockFullPath("kwh_meter_general.dwg"), "")
            _block_grid = Document.LoadBlock(BlockFullPath("_grid.dwg"), "")
            _block_trafo = Document.LoadBlock(BlockFullPath("_TRAFO_DY.dwg"), "")
#End Region

            SetRiserDocumentPropertiesAndLayers()
        End Sub

#Region "    Riser Settings                 "
        ''' <summary>
        ''' Read through the project on every access, so the properties below always reflect the
        ''' current settings rather than a snapshot.
        ''' </summary>
        Private ReadOnly Property _ERS As ElectricalRiserSettings
            Get
                Return _Project.ElectricalRiserSettings
            End Get
        End Property

        Private ReadOnly Property BoxW As Double
            Get
                Return _ERS.BoxWidth
            End Get
        End Property
        Private ReadOnly Property dx_bet_Box As Double
            Get
                Return _ERS.HorizontalMargin
            End Get
        End Property
        Private ReadOnly Property BoxH As Double
            Get
                Return _ERS.BoxHeight
            End Get
        End Property
        Private ReadOnly Property TextH2 As Double
            Get
                Return _ERS.DeviceNameTextHeight
            End Get
        End Property
        Private ReadOnly Property TextH3 As Double
            Get
                Return _ERS.DevicePropertiesTextHeight
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Appends ".dwg" only when the name does not already end with it, compared
        ''' case-insensitively, so "TRAFO.DWG" stays unchanged.
        ''' </summary>
        Private Function BlockFullPath(filename As String) As String
            Dim s As String = filename
            If Not s.ToLowerInvariant().EndsWith(".dwg") Then s = s & ".dwg"

            Return Application.Current.GetFile($"blocks\ElectricalSingleline\{s}")
        End Function

        ''' <summary>
        ''' Placement of one node's box: TopLeft is the upper-left corner, and Width and Height give
        ''' the extent that the sketch and cable code measure from.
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
        ''' Node must have a ParentNode, because it is compared with the project's PPC node; the
        ''' filename is only passed on to the page form.
        ''' </summary>
        Public Sub DrawRiserDiagram(ByVal Node As DistributionNode, Optional filename As String = "")
            ' Redraw stays off while entities are created and is turned back on only after
            ' everything is added, followed by one full redraw.
            Document.DisableRedraw = True
            Document.ClearEntities(True)
            Document.vdDoc.PenCapsSquare = True

            Dim FormW As Double = _ERS.PageWidth
            Dim FormH As Double = _ERS.PageHeight

            ' AddFormWithLegend takes FormW and FormH ByRef, so a standard paper size replaces
            ' them with the form's bounding box before the floor lines use FormW.
            If _ERS.AddPageBorder Then
                Document.vdDoc.ActiveLayer = Document.vdDoc.Layers.FindName("0")
                Call AddFormWithLegend(FormW, FormH, filename)
            End If

            Dim sp As New gPoint(0, 0)

            ' Floor lines span the page width with a 15-unit margin at each side, starting at the
            ' configured first-level Y.
            Dim Startpoint As New gPoint(15, _ERS.Y_First_Level)
            Dim EndPoint As New gPoint(FormW - 15, _ERS.Y_First_Level)

            ' The floor lines must exist before the layout, because GetDictionaryUsingStack reads
            ' _FloorPoints both for floor Y values and for the root's top.
            _FloorPoints = AddFloorElevationLines(Startpoint, EndPoint)
            _dictBlockItemData = GetDictionaryUsingStack(Node)

            ' Every subnode is drawn with its feeding cable; the root is drawn afterwards without
            ' one, since its supply is drawn separately below.
            For Each n As DistributionNode In Node.GetSubNodesRecursive()
                Document.AddGroup(GetNodeBoxScketchPlusCable(n, _dictBlockItemData(n), True))
            Next

            Document.AddGroup(GetNodeBoxScketchPlusCable(Node, _dictBlockItemData(Node), False))

            ' Only a switchboard fed directly from the PPC node gets the kWh meter and grid
            ' sketch, and the cast to Pinakas requires Node to be one in that case.
            If Node.ParentNode.Equals(_Project.PPCNode) Then
                AddkWhmetersAndPPCketch(CType(Node, Pinakas))
            ElseIf TypeOf Node.ParentNode Is Transformer Then
            End If

            Document.DisableRedraw = False
            Document.Redraw(True)
        End Sub


        ''' <summary>
        ''' Builds the layout parameters from the riser settings, lets the tree sketch place every
        ''' node, and returns each node with its top-left point and the fixed BoxW by BoxH size.
        ''' </summary>
        Private Function GetDictionaryUsingStack(ByVal node As DistributionNode) As Dictionary(Of DistributionNode, BlockDiagramItemData)
#Region "     TreeLayout Functions "
            ' Floor Y values are keyed by floor name, so two floors with the same name make Add
            ' throw; every floor must also be present in _FloorPoints.
            Dim DictFloorY As New Dictionary(Of String, Double)()
            For Each fl As Floor In _Project.Building.Floors
                DictFloorY.Add(fl.Name, _FloorPoints(fl).A.y)
            Next

            ' The tree starts at the configured first-box X and at the root's own floor height
            ' from GetNodeTopLeft_Y.
            Dim TreeParams = New TreeSketchParameters(Of DistributionNode) With {.X_Start = _ERS.x_First_box, .Y_Start = GetNodeTopLeft_Y(node), _
                 .NodeBoxWidth = BoxW, .NodeBoxHeight = BoxH, .TextHeight1 = TextH2, .TextHeight2 = TextH3, _
                 .HorizontalClearance = dx_bet_Box, .VerticalClearance = _ERS.Dy_Bet_Level, .dy_bet_cables = _ERS.dy_bet_cables, _
                            .dy_floor_BoxTop = _ERS.dy_Floor_BoxTop, .ConnectorLinesType = _ERS.ConnectorLinesType, .TextGetter = Function(n) n.ShortName, _
                            .FloorNameGetter = Function(n) n.FloorName, .DictFloorY = DictFloorY}

            Dim treeQueen As TSystem.Collections.Generic.TreeNode(Of DistributionNode) = node.ToTree()
            Dim TreeLayout = TreeNodeSketchRiserView(Of DistributionNode).GetFrom(treeQueen, TreeParams)

            Dim Dict As New Dictionary(Of DistributionNode, BlockDiagramItemData)
            ' Flatten yields every laid-out tree node; Dict.Add throws if the same
            ' DistributionNode appears twice in the tree.
            Dim temp = TreeLayout.Flatten().Cast(Of TreeNodeSketchRiserView(Of DistributionNode))().ToList()
            temp.ForEach(
                Sub(b) Dict.Add(b.Value, New BlockDiagramItemData(b.Value, b.TopLeftPoint, BoxW, BoxH)))
            Return Dict

        End Function

        ''' <summary>
        ''' Places each subnode one box width plus gap to the right of the previous one, at the Y of
        ''' its own floor, recursing before it moves on. Example: BoxW 40, gap 10, parent X 20 gives
        ''' subnodes at X 70, 120 and so on.
        ''' </summary>
        Private Function GetSubNodesGeometry_Recursively(n As DistributionNode, TopLeft As Point) As Dictionary(Of DistributionNode, BlockDiagramItemData)
            Dim TempDict As New Dictionary(Of DistributionNode, BlockDiagramItemData)
            Dim sharedPoint = TopLeft.PolarRight(BoxW + dx_bet_Box)

            For Each sn As DistributionNode In n.SubNodes
                sharedPoint.Y = GetNodeTopLeft_Y(sn)

                Dim tmpDict2 = GetSubNodesGeometry_Recursively(sn, sharedPoint)

                For Each pnl In tmpDict2.Keys
                    TempDict.Add(pnl, tmpDict2(pnl))
                    Dim pnlTopLeft As Point = tmpDict2(pnl).TopLeft
                    Dim pnlWidth As Double = tmpDict2(pnl).Width
                Next

                ' The step uses the subnode's stored width, which this method always sets to BoxW,
                ' so the step is always BoxW plus the gap.
                Dim w As Double = TempDict(sn).Width + dx_bet_Box
                sharedPoint = sharedPoint.PolarRight(w)
            Next
            Dim w1 As Double = BoxW

            TempDict.Add(n, New BlockDiagramItemData(n, TopLeft, w1, BoxH))
            Return TempDict
        End Function

#End Region
        ''' <summary>
        ''' Creates the figures group of a node's box, optionally with the cable that feeds it
        ''' </summary>
        ''' <param name="n"></param>
        ''' <param name="itemdata">Position and size of the node's box</param>
        ''' <param name="AddCable">Whether the feeding cable is added</param>
        ''' <remarks></remarks>
        Private Function GetNodeBoxScketchPlusCable(n As DistributionNode, itemdata As BlockDiagramItemData, Optional AddCable As Boolean = False) As FiguresGroup
            ' Boxes are drawn only for exact Pinakas or Transformer types, because GetType is
            ' compared with Is; any other node type gets only its cable, if any.
            Dim fg As New FiguresGroup(n)

            Dim itemTopRight As Point = itemdata.TopLeft.PolarDown(itemdata.Height)
            Dim ItemTopCenter As Point = itemdata.TopLeft.PolarRight(itemdata.Width / 2)

            Select Case True
                Case n.GetType Is GetType(Pinakas)
                    AddSwitcboardScketch(fg, CType(n, Pinakas), itemdata)
                Case n.GetType Is GetType(Transformer)
                    AddTrafosketch(fg, CType(n, Transformer), itemdata)
            End Select

            ' With AddCable false, the box figures are returned without any cable;
            ' DrawRiserDiagram uses this for the root node.
            If Not AddCable Then Return fg

            Dim ParentCable As Cable = Nothing
            ' All three cable anchor points start at the box's top centre and stay there unless a
            ' parent switchboard or incomer case moves them.
            Dim ParentCablePointInFrontOfSubNode As New Point(ItemTopCenter)
            Dim ParentCablePointAtSubNodesSwitchboard As New Point(ItemTopCenter)
            Dim ParentCablePoint As New Point(ItemTopCenter)

            Dim sn As Pinakas = TryCast(n, Pinakas)

            If sn IsNot Nothing Then
                ' The switchboard top is divided into ExtraIncomerCircuits.Count + 2 equal parts,
                ' and the main incomer lands at the first division. Example: width 40 with 2 extra
                ' incomers gives d = 10.
                Dim d As Double = itemdata.Width / (sn.ExtraIncomerCircuits.Count + 2)

                ' When a transformer feeds the switchboard and its group already exists in the
                ' document, the transformer figures are moved left by Width/2 − d (10 in the
                ' example), the distance from the box centre to the incomer point.
                If n.ParentNode IsNot Nothing AndAlso n.ParentNode.GetType Is GetType(Transformer) Then
                    Dim fg_trafo As FiguresGroup = Document.GetGroup(n.ParentNode)
                    If fg_trafo IsNot Nothing Then
                        Dim mat As New VectorDraw.Geometry.Matrix
                        mat.TranslateMatrix(-1 * New gPoint(ItemTopCenter.X - d - itemdata.TopLeft.X, 0))
                        fg_trafo.TransformBy(mat, True)
                    End If
                End If

                ParentCable = sn.IncomerCable
                ParentCablePoint = itemdata.TopLeft.PolarRight(d)
            ElseIf (n.ParentPanelFeedingCircuit IsNot Nothing) Then
                ParentCable = n.ParentPanelFeedingCircuit.Cable
            End If

            ' Only when the parent switchboard has a laid-out box does the cable start from that
            ' box rather than from the node's own top centre.
            If sn IsNot Nothing AndAlso sn.ParentPinakas IsNot Nothing AndAlso _dictBlockItemData.ContainsKey(sn.ParentPinakas) Then
                Dim Item_Switchboard As BlockDiagramItemData = _dictBlockItemData(sn.ParentPinakas)
                Dim idx As Integer = sn.ParentPinakas.SubNodes.IndexOf(sn)
                Dim SwitchboardBoxTopLeft As Point = Item_Switchboard.TopLeft
                ' These names describe the points as built: PolarDown(BoxH) then PolarRight(BoxW)
                ' gives the parent box corner that lies BoxW right of its lower-left corner.
                Dim SwitchboardBoxTopRight As Point = SwitchboardBoxTopLeft.PolarDown(BoxH)
                Dim SwitchboardBoxCenter As Point = SwitchboardBoxTopRight.PolarRight(BoxW)

                ' Cable exits share the parent's box width equally, measured leftward from that
                ' corner. Example: BoxW 40, 4 subnodes gives dx 10, so idx 0 leaves 5 units in and
                ' idx 3 leaves 35 units in.
                Dim dx As Double = BoxW / (sn.ParentPinakas.SubNodes.Count)
                ParentCablePointAtSubNodesSwitchboard = SwitchboardBoxCenter.PolarLeft((dx / 2) + (dx * idx))
                ' Each subnode's cable drops (idx + 1) × dy_bet_cables before turning, so sibling
                ' cables run on separate horizontal levels.
                ParentCablePointInFrontOfSubNode = ParentCablePointAtSubNodesSwitchboard.PolarDown((idx + 1) * _ERS.dy_bet_cables)
            End If

            If ParentCable IsNot Nothing Then
                AddCableBetweenNodes(fg, ParentCable, ParentCablePointAtSubNodesSwitchboard, ParentCablePointInFrontOfSubNode, ParentCablePoint)
            End If

            Return fg
        End Function

        Private Sub AddSwitcboardScketch(fg As FiguresGroup, Pinakas As Pinakas, itemdata As BlockDiagramItemData)
            Dim BoxTopLeft As Point = itemdata.TopLeft
            Dim BoxTopRight As Point = BoxTopLeft.PolarRight(itemdata.Width)
            Dim BoxDownRight As Point = BoxTopRight.PolarDown(itemdata.Height)
            Dim BoxDownLeft As Point = BoxTopLeft.PolarDown(itemdata.Height)
            Dim BoxPline As vdPolyline = Document.CreatePline(True, Global.VelmeMex.Drawings.Constants.PenColors.BLACK, 0.5, "0", {BoxTopLeft.TogPoint, BoxTopRight.TogPoint, BoxDownRight.TogPoint, BoxDownLeft.TogPoint}, , True)
            BoxPline.FilletRadius(1)
            fg.AddFigure(BoxPline)

            Dim r1 As vdLine = Document.CreateLine(en:=True, vdColor:=Global.VelmeMex.Drawings.Constants.PenColors.BLACK, Dimensions:=0, Layer:="0", p1:=BoxTopLeft.PolarDown(6).TogPoint, p2:=BoxTopRight.PolarDown(6).TogPoint)
            fg.AddFigure(r1)

            Dim r2 As vdLine = Document.CreateLine(en:=True, vdColor:=Global.VelmeMex.Drawings.Constants.PenColors.BLACK, Dimensions:=0, Layer:="0", p1:=BoxTopLeft.PolarDown(10).TogPoint, p2:=BoxTopRight.PolarDown(10).TogPoint)
            fg.AddFigure(r2)

            Dim r3 As vdLine = Document.CreateLine(en:=True, vdColor:=Global.VelmeMex.Drawings.Constants.PenColors.BLACK, Dimensions:=0, Layer:="0", p1:=BoxTopLeft.PolarDown(14).TogPoint, p2:=BoxTopRight.PolarDown(14).TogPoint)
            fg.AddFigure(r3)

            Dim r4 As vdLine = Document.CreateLine(en:=True, vdColor:=Global.VelmeMex.Drawings.Constants.PenColors.BLACK, Dimensions:=0, Layer:="0", p1:=BoxTopLeft.PolarDown(18).TogPoint, p2:=BoxTopRight.PolarDown(18).TogPoint)
            fg.AddFigure(r4)

            ' Midpoints of the row lines; the vertical divider from t1 to t4 splits the three
            ' lower bands into left and right columns.
            Dim t1 As Point = BoxTopLeft.PolarDown(6).Middle(BoxTopRight.PolarDown(6))
            Dim t2 As Point = BoxTopLeft.PolarDown(10).Middle(BoxTopRight.PolarDown(10))
            Dim t3 As Point = BoxTopLeft.PolarDown(14).Middle(BoxTopRight.PolarDown(14))
            Dim t4 As Point = BoxTopLeft.PolarDown(18).Middle(BoxTopRight.PolarDown(18))

            Dim r_vertical As vdLine = Document.CreateLine(en:=True, vdColor:=Global.VelmeMex.Drawings.Constants.PenColors.BLACK, Dimensions:=0, Layer:="0", p1:=t1.TogPoint, p2:=t4.TogPoint)
            fg.AddFigure(r_vertical)

            Dim NameText As vdText = Document.CreateText(True, Pinakas.ShortName, t1.TogPoint, TextH2, 0, Global.VelmeMex.Drawings.Constants.PenColors.ByLayer)
            fg.AddFigure(NameText)

            ' Left-column text sits at the midpoint between the left edge and the centre, and
            ' right-column text between the centre and the right edge. Example: width 40 puts them
            ' at X+10 and X+30.
            Dim VoltsText As vdText = Document.CreateText(True, Pinakas.WorkingVoltage, BoxTopLeft.PolarDown(10).Middle(t2).TogPoint, TextH3)
            fg.AddFigure(VoltsText)

            Dim PkWText As vdText = Document.CreateText(True, String.Format("P={0:N2} kW", Pinakas.kWFinalAbsorbed), BoxTopRight.PolarDown(10).Middle(t2).TogPoint, TextH3)
            fg.AddFigure(PkWText)

            Dim PCosfText As vdText = Document.CreateText(True, String.Format("συνφ={0:N3}", Pinakas.cosf), BoxTopLeft.PolarDown(14).Middle(t3).TogPoint, TextH3)
            fg.AddFigure(PCosfText)

            Dim PIbText As vdText = Document.CreateText(True, String.Format("Ib={0:N1} A", Pinakas.Ib), BoxTopRight.PolarDown(14).Middle(t3).TogPoint, TextH3)
            fg.AddFigure(PIbText)

            Dim PDUtotalText As vdText = Document.CreateText(True, String.Format("ΔU={0:N2} %", Pinakas.DUTotal), BoxTopLeft.PolarDown(18).Middle(t4).TogPoint, TextH3)
            fg.AddFigure(PDUtotalText)

        End Sub

        ''' <summary>
        ''' A transformer with no subnodes but a linked switchboard gets a small red marker and a
        ''' reference text; every other transformer gets the transformer block with name, kVA and
        ''' ratio tags.
        ''' </summary>
        Private Sub AddTrafosketch(fg As FiguresGroup, trafo As Transformer, itemdata As BlockDiagramItemData)
            Dim ItemTopCenter As Point = itemdata.TopLeft.PolarRight(itemdata.Width / 2)

            If trafo.SubNodes.Count = 0 AndAlso trafo.Pinakas IsNot Nothing Then
                Dim FirstLine1End1 As gPoint = ItemTopCenter.TogPoint
                ' Angles come from DToR in degrees (270 is straight down), so the line drops
                ' BoxH/4 from the top centre.
                Dim FirstLine1End2 As gPoint = FirstLine1End1.Polar(VelmeMex.Math.Util.DToR(270), BoxH / 4)
                ' The three-point polyline runs from BoxH/8 down and left, through the line's
                ' lower end, to BoxH/8 down and right. Example: BoxH 20 gives a V with arms
                ' starting 2.5 left and right and its tip 5 below the top.
                Dim P1S2Arc1End1 As gPoint = FirstLine1End1.Polar(VelmeMex.Math.Util.DToR(270), BoxH / 8).Polar(VelmeMex.Math.Util.DToR(180), BoxH / 8)
                Dim P1S2Arc1End2 As gPoint = P1S2Arc1End1.Polar(VelmeMex.Math.Util.DToR(0), BoxH / 4)
                ' The text begins two text heights below the tip and wraps within one box width.
                Dim RatioTextLoc As gPoint = FirstLine1End2.Polar(VelmeMex.Math.Util.DToR(270), TextH3 * 2)
                '---- 1. Add First Line
                Dim Line1 As vdLine = Document.CreateLine(True, Global.VelmeMex.Drawings.Constants.PenColors.RED, 0, "0", FirstLine1End1, FirstLine1End2)
                fg.AddFigure(Line1)
                '---- 2. Add Arc
                Dim Arc1 As vdPolyline = Document.CreatePline(en:=True, vdColor:=Global.VelmeMex.Drawings.Constants.PenColors.RED, PenWidth:=0, Layer:="0", Points:={P1S2Arc1End1, FirstLine1End2, P1S2Arc1End2})
                fg.AddFigure(Arc1)
                '----- 3. Add Text
                Dim RatioTextContent As String = _Strings.LocalizedString("ToTransformerSet") & ": " & trafo.ShortName & vbCrLf & _Strings.LocalizedString("ToDistributionSwitchBoard") & ": " & trafo.Pinakas.ShortName
                Dim RatioText As vdMText = Document.CreateMultilineText(True, RatioTextContent, RatioTextLoc, TextH3, BoxW, 0, Global.VelmeMex.Drawings.Constants.PenColors.RED)
                fg.AddFigure(RatioText)
            Else
                Dim tags As New Dictionary(Of String, String) From {
                    {"TRAFO_NAME", trafo.ShortName},
                    {"TRAFO_KVA", $"Sn =  {trafo.kVA:N0}kVA"},
                    {"TRAFO_VOLTS", trafo.Ratio}
                }
                ' The block is inserted one box height straight below the top centre (angle 1.5π),
                ' i.e. at the box's lower edge.
                Document.InsertBlock(_block_trafo, ItemTopCenter.Polar(Math.PI * 1.5, BoxH).TogPoint(), 0, 1, "0", "", tags, True)
            End If
        End Sub
#Region "    InsertBlock kwhMeters, PPC "
        ''' <summary>
        ''' Draws the supply chain to the left of the main switchboard: a kWh meter block dx_bet_Box
        ''' + 7 left of its top-left corner, then a grid block a further dx_bet_Box + 17 left.
        ''' Example: gap 10 puts them at X−17 and X−44.
        ''' </summary>
        Private Sub AddkWhmetersAndPPCketch(MainSwitchBoard As Elements.Pinakas)
            Dim itemdata As BlockDiagramItemData = _dictBlockItemData(MainSwitchBoard)
            Dim SB_TopLeft As Point = itemdata.TopLeft


            '-------------- InsertBlock kwhMeters One Phase
            Dim blockPoint As Point = SB_TopLeft.PolarLeft(dx_bet_Box + 7)
            Document.InsertBlock(_block_kwh, blockPoint.TogPoint, 0, 1, "0", "", Nothing, True)

            Dim fg As New FiguresGroup(MainSwitchBoard)
            Dim line1P1 As Point = blockPoint.PolarDown(12)
            Dim line1P2 As Point = line1P1.PolarDown(20)
            Dim Panel_Topcenter As Point = SB_TopLeft.PolarRight(itemdata.Width / 2)

            ' The incomer cable runs from 12 below the meter insertion point down another 20
            ' units, then routes to the switchboard's top centre.
            AddCableBetweenNodes(fg, MainSwitchBoard.IncomerCable, line1P1, line1P2, Panel_Topcenter)

            '------------ InsertBlock grid
            Dim tags As Dictionary(Of String, String) = New Dictionary(Of String, String)() From {
                         {"NAME", "ΔΕΔΔΗΕ"},
                         {"VOLTS", "230/400 VAC"},
                         {"KVA", ""}
            }

            ' The grid block is placed relative to the meter point, so moving the meter also moves
            ' the grid.
            Dim bCenter As Point = blockPoint.PolarLeft(dx_bet_Box + 10 + 7)

            Dim blockText As Point = bCenter
            blockText.Y = blockText.Y - 25

            Document.InsertBlock(_block_grid, bCenter.TogPoint, 0, 1, "0", "", tags, True)
            fg = New FiguresGroup(_Project.PPCNode)


            line1P1 = bCenter
            line1P2 = line1P1.PolarDown(10)
            Panel_Topcenter = blockPoint
            ' The grid-to-meter connection turns 10 + dx_bet_Box/2 to the right of the grid's drop
            ' point before rising to the meter insertion point.
            Dim arcTopLeft As Point = line1P2.PolarRight(10 + (dx_bet_Box / 2))
            AddCableBetweenNodes(fg, line1P1, line1P2, arcTopLeft, Panel_Topcenter)
        End Sub
#End Region


        ''' <summary>
        ''' Routes a red polyline p1 → p1a → p3a → p4 → p3 → P2. p3 is dy_BoxTop_cable above the
        ''' target P2, p4 is half a box plus half a gap to its left, and p3a is at p4's X on p1a's
        ''' level, so the cable climbs in the gap between boxes.
        ''' </summary>
        Private Sub AddCableBetweenNodes(fg As FiguresGroup, cable As Cable, p1 As Point, p1a As Point, P2 As Point)
            Dim p3 As Point = P2.PolarUp(_ERS.dy_BoxTop_cable)
            Dim p4 As Point = p3.PolarLeft(BoxW / 2 + dx_bet_Box / 2)
            Dim p3a As New Point(p4.X, p1a.Y, , -1, -1)
            Dim p3b As Point = p3a.Middle(p4)
            Dim p3c As Point = p3a.PolarUp(5)
            ' If the subnode is lower than the parent then add a U turn cable  ( ..._| )
            If P2.Y < p1.Y Then
                p3a.X = P2.X
                p4 = p3a
                p3 = p3a
                p3c = P2.PolarUp(5)
            End If

            ' A small right-pointing triangle (1 up, 1 down, tip 2 right) marks the middle of the
            ' horizontal run.
            Dim p2a As Point = p1a.Middle(p3a)
            Dim circ1 As Point = p2a.PolarUp(1)
            Dim circ2 As Point = p2a.PolarDown(1)
            Dim circ3 As Point = p2a.PolarRight(2)

            fg.AddFigure(Document.CreatePline(True, Global.VelmeMex.Drawings.Constants.PenColors.RED, 0, "0", {circ1.TogPoint, circ2.TogPoint, circ3.TogPoint, circ1.TogPoint}))

            ' A downward-pointing triangle marks the middle of the final drop into the target.
            Dim p3p4 As Point = P2.Middle(p3)
            Dim circ1_ As Point = p3p4.PolarLeft(1)
            Dim circ2_ As Point = p3p4.PolarRight(1)
            Dim circ3_ As Point = p3p4.PolarDown(2)
            fg.AddFigure(Document.CreatePline(True, Global.VelmeMex.Drawings.Constants.PenColors.RED, 0, "0", {circ1_.TogPoint, circ2_.TogPoint, circ3_.TogPoint, circ1_.TogPoint}))
            fg.AddFigure(Document.CreatePline(True, Global.VelmeMex.Drawings.Constants.PenColors.RED, 0, "0", {p1.TogPoint, p1a.TogPoint, p3a.TogPoint, p4.TogPoint, p3.TogPoint, P2.TogPoint}))

            If cable IsNot Nothing Then
                ' The cable text gives form, length and voltage drop, anchored 5 units above the
                ' climb point (or above P2 in the U-turn case) and rotated 90° to read along the
                ' vertical run.
                Dim cableEf As String = $"{cable.Form}{vbCrLf}L = {cable.Length:N2} m  ΔU = {cable.DU:N2} %"
                Dim text As vdMText = Document.CreateMultilineText(True, cableEf, p3c.TogPoint, TextH3, 200, 0, Global.VelmeMex.Drawings.Constants.PenColors.MAGENTA, VectorDraw.Professional.Constants.VdConstHorJust.vdHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.vdVerCentered)
                text.Rotation = VelmeMex.Math.Util.DToR(90)
                text.Update()
                fg.AddFigure(text)
            End If
        End Sub

        ''' <summary>
        ''' Same routing without text and without the U-turn case: the rise is fixed at 10 units,
        ''' and p4 is moved to p1b's X so the vertical leg starts at the caller's turning point.
        ''' </summary>
        Private Sub AddCableBetweenNodes(fg As FiguresGroup, p1 As Point, p1a As Point, p1b As Point, P2 As Point)
            Dim p3 As Point = P2.PolarUp(10)
            Dim p4 As Point = p3.PolarLeft(BoxW / 2 + dx_bet_Box / 2)
            p4.X = p1b.X
            Dim p2a As Point = p1a.Middle(p1b)
            Dim circ1 As Point = p2a.PolarUp(1)
            Dim circ2 As Point = p2a.PolarDown(1)
            Dim circ3 As Point = p2a.PolarRight(2)

            fg.AddFigure(Document.CreatePline(True, Global.VelmeMex.Drawings.Constants.PenColors.RED, 0, "0", {circ1.TogPoint, circ2.TogPoint, circ3.TogPoint, circ1.TogPoint}))

            Dim p3p4 As Point = P2.Middle(p3)
            Dim circ1_ As Point = p3p4.PolarLeft(1)
            Dim circ2_ As Point = p3p4.PolarRight(1)
            Dim circ3_ As Point = p3p4.PolarDown(2)
            fg.AddFigure(Document.CreatePline(True, Global.VelmeMex.Drawings.Constants.PenColors.RED, 0, "0", {circ1_.TogPoint, circ2_.TogPoint, circ3_.TogPoint, circ1_.TogPoint}))
            fg.AddFigure(Document.CreatePline(True, Global.VelmeMex.Drawings.Constants.PenColors.RED, 0, "0", {p1.TogPoint, p1a.TogPoint, p1b.TogPoint, p4.TogPoint, p3.TogPoint, P2.TogPoint}))
        End Sub

        ''' <summary>
        ''' Returns the Y of the box's top edge so that a BoxH-tall box hangs centred in the band
        ''' above its floor line. Example: line Y 70, Dy_Bet_Level 50, BoxH 20 gives 105, so the box
        ''' spans 85 to 105 around the band middle 95.
        ''' </summary>
        Public Function GetNodeTopLeft_Y(node As DistributionNode) As Double
            ' A node without a floor is placed on the building's first floor; _FloorPoints must
            ' already be filled, or the lookup throws.
            Dim Ifirst As Floor = If(node.Floor Is Nothing, _Project.Building.FirstFloor(), node.Floor)
            Dim fpoints As TSystem.Tuple(Of gPoint, gPoint) = _FloorPoints(Ifirst)
            Return fpoints.A.y + (_ERS.Dy_Bet_Level - BoxH) / 2 + BoxH
        End Function

        Public Sub SetRiserDocumentPropertiesAndLayers()
            With Document.vdDoc
                Dim vdLayer As VectorDraw.Professional.vdPrimaries.vdLayer = Nothing

                ' Layers are added by name on every construction; the floor lines and their labels
                ' are drawn on EPIPEDA.
                vdLayer = .Layers.Add("EPIPEDA")
                vdLayer.PenColor.SystemColor = _ERS.Layer_Epipeda_Color

                vdLayer = .Layers.Add("ELECTRICAL")
                vdLayer.PenColor.ColorIndex = 40
                vdLayer.LineType = .LineTypes.FindName("DOT")
                vdLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.LW_30

                vdLayer = .Layers.Add("DIMENSIONS")
                vdLayer.PenColor.ColorIndex = 82
                vdLayer.LineType = .LineTypes.FindName("CONTINUOUS")
                vdLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.ByLayer

                vdLayer = .Layers.Add("TEXT")
                vdLayer.PenColor.SystemColor = _ERS.Layer_Text_Color
                ' A black text colour is flagged as foreground so the text follows the display's
                ' foreground colour instead of staying black.
                If vdUtil.Colors.IsBlack(vdLayer.PenColor.SystemColor) Then vdLayer.PenColor.IsForGround = True


                vdLayer = .Layers.Add("FORM")
                vdLayer.PenColor.SystemColor = Color.White

                vdLayer = .Layers.Add("NODES")
                vdLayer.PenColor.SystemColor = Color.Green

                ' This layer is frozen, so anything placed on it is not shown.
                vdLayer = .Layers.Add("UNVISIBLE")
                vdLayer.PenColor.SystemColor = Color.Green
                vdLayer.Frozen = True


            End With
        End Sub

        ''' <summary>
        ''' Also creates the text style and makes it active. For a custom size it draws the page and
        ''' an inner frame inset 10 on each side. Otherwise it inserts the standard form and writes
        ''' its bounding box size back through the ByRef arguments.
        ''' </summary>
        Private Sub AddFormWithLegend(ByRef FormW As Double, ByRef FormH As Double, Optional fileName As String = "")

            Dim vdtextstyle As vdTextstyle
            vdtextstyle = Document.vdDoc.TextStyles.Add("GRSIMPL")
            With vdtextstyle
                .FontFile = "Arial Greek"
                .Height = 2.5
            End With

            Document.vdDoc.ActiveTextStyle = vdtextstyle


            Dim ps As Global.VelmeMex.Drawings.Constants.PaperSize = _ERS.PageSize

            Select Case ps
                Case Global.VelmeMex.Drawings.Constants.PaperSize.Custom
                    FormW = _ERS.PageWidth
                    FormH = _ERS.PageHeight
                    Dim rctg As New vdRect(Document.vdDoc, New gPoint(0, 0), FormW, FormH, 0)
                    Document.Entities.Add(rctg)
                    Dim rect1 As New vdRect(Document.vdDoc, New gPoint(10, 10), FormW - 20, FormH - 20, 0)
                    Document.Entities.Add(rect1)

                Case Else
                    Dim fa As FormAttributes = _Project.ReportSettings.ToFormAttributes(_Project.FullName, _ERS.Title, _ERS.DrawingNo, fileName)
                    FormFile.AddForm(Document.vdDoc, _ERS.PageSize, fa, _Project.ReportSettings.Logo)
                    ' The bounding box covers the whole document, which DrawRiserDiagram has just
                    ' cleared, so it measures the inserted form.
                    Dim bb As VectorDraw.Geometry.Box = vdUtil.Documents.GetBoundingBox(Document.vdDoc, False)
                    FormW = bb.Width
                    FormH = bb.Height
            End Select
        End Sub


        ''' <summary>
        ''' Walks the floors from lowest elevation upward, drawing each line with its name
        ''' right-aligned just above its start. Each following floor is Dy_Bet_Level higher, e.g.
        ''' first Y 20 and spacing 50 give 20, 70, 120.
        ''' </summary>
        Private Function AddFloorElevationLines(StartPoint As gPoint, EndPoint As gPoint) As Dictionary(Of Floor, TSystem.Tuple(Of gPoint, gPoint))
            Dim Points As New Dictionary(Of Floor, TSystem.Tuple(Of gPoint, gPoint))
            Dim Dy_Bet_Level As Double = _ERS.Dy_Bet_Level

            For Each fl As Floor In _Project.Building.Floors_SortedByElevation
                Document.CreateLine(en:=True, vdColor:=Global.VelmeMex.Drawings.Constants.PenColors.ByLayer, Dimensions:=1, Layer:="EPIPEDA", p1:=StartPoint, p2:=EndPoint)
                Document.CreateText(True, fl.NameAndElevation, StartPoint.Polar(Math.PI * 0.5, 1), _ERS.LevelNameTextHeight, 0, Global.VelmeMex.Drawings.Constants.PenColors.ByLayer, VectorDraw.Professional.Constants.VdConstHorJust.vdHorRight, VectorDraw.Professional.Constants.VdConstVerJust.vdVerCentered, "EPIPEDA")
                Points.Add(fl, New TSystem.Tuple(Of gPoint, gPoint)(StartPoint, EndPoint))
                StartPoint = StartPoint.Polar(Math.PI * 0.5, Dy_Bet_Level)
                EndPoint = EndPoint.Polar(Math.PI * 0.5, Dy_Bet_Level)
            Next

            Return Points
        End Function

    End Class
End Namespace
