' Draws an electrical riser diagram of a distribution tree into a drawing document, with one box
' per switchboard or transformer placed on the level of its floor. The constructor loads the kWh
' meter, grid and transformer blocks and creates the layers, so it must run before any drawing.
' DrawRiserDiagram clears the document, optionally adds a page form, draws one elevation line per
' floor and stores its points in _FloorPoints, then computes every node's box in
' _dictBlockItemData. It then builds one figure group per node: its box or transformer symbol,
' plus the incoming cable routed from the parent's box. GetNodeTopLeftCornerY needs _FloorPoints,
' and cable routing and the kWh meter sketch need _dictBlockItemData, so both must be filled in
' that order before any group is built.
Option Explicit On
Option Strict On

Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.ArchitecturalConstants
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Sketches

	Public Class Riser

#Region "Declarations"

		Protected _Project As ElectricalProject
		Protected Document As Drawings.Document
		Protected _Strings As Localization.LocalizedStrings

#End Region

#Region "Properties"

		''' <summary>
		''' Shorthand for the project's riser settings, read from _Project on every access rather
		''' than cached.
		''' </summary>
		Private ReadOnly Property _EDS As ElectricalRiserSettings
			Get
				Return _Project.ElectricalRiserSettings
			End Get
		End Property

#End Region

#Region "Constructor"

		Public Sub New(Doc As Drawings.Document, Project As ElectricalProject)
			_Project = Project
			' Captions for the transformer label are looked up through these strings, chosen by
			' the application's current language.
			_Strings = New Localization.LocalizedStrings(String.Format("Heating\RiserDraw_{0}", Applications.Application.Current.Language))
			Document = Doc
			' The three blocks are loaded once per Riser and reused by every InsertBlock call in
			' the drawing methods.
			_block_kwh = Document.LoadBlock(BlockFullPath("kwh_meter_general.dwg"), "")
			_block_grid = Document.LoadBlock(BlockFullPath("_grid.dwg"), "")
			_block_trafo = Document.LoadBlock(BlockFullPath("_TRAFO_DY.dwg"), "")

			' Layers must exist before drawing, since lines and texts name layers such as "0" and
			' "EPIPEDA".
			SetRiserDocumentPropertiesAndLayers()
		End Sub

#End Region

		''' <summary>
		''' Resolves a block file name under blocks\ElectricalSingleline through the application's
		''' file lookup. The extension check ignores case, so "_grid.DWG" is kept as is while
		''' "kwh_meter" becomes "kwh_meter.dwg".
		''' </summary>
		Private Function BlockFullPath(filename As String) As String
			Dim pFile As String = filename
			If Not pFile.ToLowerInvariant().EndsWith(".dwg") Then pFile += ".dwg"
			Return Applications.Application.Current.GetFile(String.Format("blocks\ElectricalSingleline\{0}", pFile))
		End Function

		Public Sub DrawRiserDiagram(Node As DistributionNode)

			' Redraw stays off while hundreds of figures are added and is switched back on with a
			' single full redraw at the end.
			Document.DisableRedraw = True
			Document.ClearEntities(True)
			Document.vdDoc.PenCapsSquare = True

			Dim FormW As Double = _Project.ElectricalRiserSettings.PageWidth
			Dim FormH As Double = _Project.ElectricalRiserSettings.PageHeight

			' FormW and FormH are passed ByRef, so after a form is added they hold the form's real
			' size, and the right end of the floor lines follows it.
			If _Project.ElectricalRiserSettings.AddPageBorder Then
				Document.vdDoc.ActiveLayer = Document.vdDoc.Layers.FindName("0")
				AddFormAndLegend(FormW, FormH)
			End If

			Dim P0 = New gPoint() 'Με αρχικό σημείο, το σχέδιο τις πολυγραμμής
			Dim P1 = New gPoint(15, _Project.ElectricalRiserSettings.Y_First_Level) 'Αριστερά συντεταγμένες σχεδίου της επάνω αριστερής γωνίας του πρώτου ορόφου 
			Dim P2 = New gPoint(FormW - 15, _Project.ElectricalRiserSettings.Y_First_Level) 'Δεξιά συντεταγμένες σχεδίου της επάνω αριστερής γωνίας του πρώτου ορόφου 
			' Floor lines run from x=15 to 15 short of the page width, and their stored points
			' feed GetNodeTopLeftCornerY below.
			_FloorPoints = AddFloorElevationLines(P1, P2)

			_FloorElements.Clear()
			For Each F In _Project.Building.Floors
				_FloorElements.Add(F, New List(Of BlockDiagramItemData))
			Next

			'Find top lev1 of levels
			Dim topleft = New Point(_Project.ElectricalRiserSettings.x_First_box, GetNodeTopLeftCornerY(Node), 0, -1, -1)
			' The root box sits at x_First_box. Each deeper level moves one BoxWidth plus
			' HorizontalMargin further right, and each box's Y comes from its own floor.
			_dictBlockItemData = GetSubNodesGeometry_Recursively(Node, topleft)

			For Each P In Node.GetSubNodesRecursive() 'Add sketch for every node
				' Every descendant is drawn with its incoming cable; the root is drawn on the next
				' line without one.
				Document.AddGroup(GetNodeBlockDiagramScketch(P, _dictBlockItemData(P), True))
			Next
			Document.AddGroup(GetNodeBlockDiagramScketch(Node, _dictBlockItemData(Node), False))


			' Node.ParentNode must not be Nothing here. When it is the project's PPC node, the
			' root is taken as the main switchboard and must be a Pinakas, or the DirectCast
			' throws.
			If Node.ParentNode.Equals(_Project.PPCNode) Then
				' The node is the top node of the single-line so in addition there is a need to add kw-hour meter
				AddkWhmetersketch(DirectCast(Node, Pinakas))
			ElseIf TypeOf (Node.ParentNode) Is Transformer Then

			End If

			Document.DisableRedraw = False
			Document.Redraw(True)

		End Sub

		''' <summary>
		''' Returns geometry for n and every descendant in one dictionary, children first and n
		''' last. The first child's box starts at TopLeft.X + BoxWidth + HorizontalMargin, and each
		''' further sibling starts one stored Width plus HorizontalMargin further right. With
		''' BoxWidth 40, margin 10 and n at x=20, the children land at x=70, 120, 170.
		''' Dictionary.Add throws if the same node occurs twice in the tree.
		''' </summary>
		Private Function GetSubNodesGeometry_Recursively(n As DistributionNode, TopLeft As Point) As Dictionary(Of DistributionNode, BlockDiagramItemData)
			Dim dictSubNodesData As New Dictionary(Of DistributionNode, BlockDiagramItemData)
			Dim TopLeft_nextSibling = TopLeft.PolarRight(_EDS.BoxWidth + _EDS.HorizontalMargin)
			For Each sn In n.SubNodes
				' Only X carries over between siblings; Y is reset to the child's own floor level.
				TopLeft_nextSibling.Y = GetNodeTopLeftCornerY(sn)

				Dim dictData = GetSubNodesGeometry_Recursively(sn, TopLeft_nextSibling)
				For Each s In dictData.Keys
					dictSubNodesData.Add(s, dictData(s))

					Dim t = dictData(s).TopLeft
					Dim tW = dictData(s).Width
					System.Diagnostics.Debug.Print($"    Line 155 Node Added : {s.ShortName},  Topleft=({t.X:N0}, {t.Y:N0}), W={tW}")
				Next

				' The child's stored Width is the BoxWidth set below, so siblings are spaced by a
				' constant step whatever their subtrees hold.
				Dim wn As Double = dictSubNodesData(sn).Width + _EDS.HorizontalMargin
				TopLeft_nextSibling = TopLeft_nextSibling.Polar(0, wn)
			Next

			Dim n_Width As Double = _EDS.BoxWidth
			dictSubNodesData.Add(n, New BlockDiagramItemData(n, TopLeft, n_Width, _EDS.BoxHeight))
			System.Diagnostics.Debug.Print($"line 164 Node added : {n.ShortName},  Topleft=({TopLeft.X:N0}, {TopLeft.Y:N0}), W={n_Width}")
			Return dictSubNodesData
		End Function

		''' <summary>
		''' Draws a switchboard as a rectangle with rounded corners and four horizontal rules at 6,
		''' 10, 14 and 18 units below its top. A vertical centre line splits rules one to four.
		''' </summary>
		Private Sub AddSwitcboardScketch(fg As FiguresGroup, pinakas As Pinakas, itemdata As BlockDiagramItemData)
			Dim TopLeft = itemdata.TopLeft
			Dim TopRight = TopLeft.PolarRight(itemdata.Width)
			Dim BottomRight = TopRight.PolarDown(itemdata.Height)
			Dim BottomLeft = TopLeft.PolarDown(itemdata.Height)
			Dim pln = Document.CreatePline(True, PenColors.White, 0.5F, "0", {TopLeft.TogPoint(), TopRight.TogPoint(), BottomRight.TogPoint(), BottomLeft.TogPoint()}, Geometry.Polyline.ClosedFlagArgument.Closed, True, Nothing, Drawings.Constants.LineTypes.SOLID, 1, "")
			pln.FilletRadius(1)
			fg.AddFigure(pln)

			Dim LeftP1 = TopLeft.PolarDown(6) : Dim RightP1 = TopRight.PolarDown(6)
			fg.AddFigure(Document.CreateLine(True, PenColors.White, 0, "0", LeftP1.TogPoint(), RightP1.TogPoint(), Drawings.Constants.LineTypes.SOLID))
			Dim LeftP2 = TopLeft.PolarDown(10) : Dim RightP2 = TopRight.PolarDown(10)
			fg.AddFigure(Document.CreateLine(True, PenColors.White, 0, "0", LeftP2.TogPoint(), RightP2.TogPoint(), Drawings.Constants.LineTypes.SOLID))
			Dim LeftP3 = TopLeft.PolarDown(14) : Dim RightP3 = TopRight.PolarDown(14)
			fg.AddFigure(Document.CreateLine(True, PenColors.White, 0, "0", LeftP3.TogPoint(), RightP3.TogPoint(), Drawings.Constants.LineTypes.SOLID))
			Dim LeftP4 = TopLeft.PolarDown(18) : Dim RightP4 = TopRight.PolarDown(18)
			fg.AddFigure(Document.CreateLine(True, PenColors.White, 0, "0", LeftP4.TogPoint(), RightP4.TogPoint(), Drawings.Constants.LineTypes.SOLID))

			Dim MiddleP1 = LeftP1.Middle(RightP1) : Dim MiddleP2 = LeftP2.Middle(RightP2)
			Dim MiddleP3 = LeftP3.Middle(RightP3) : Dim MiddleP4 = LeftP4.Middle(RightP4)
			fg.AddFigure(Document.CreateLine(True, PenColors.White, 0, "0", MiddleP1.TogPoint(), MiddleP4.TogPoint(), Drawings.Constants.LineTypes.SOLID))

			Dim txth1 = _EDS.DeviceNameTextHeight
			Dim txth2 = _EDS.DevicePropertiesTextHeight
			' The name is centred on the first rule.
			fg.AddFigure(Document.CreateText(True, pinakas.ShortName, MiddleP1.TogPoint(), txth1, 0, PenColors.ByLayer, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVCenter, "0", 0))

			' Each value is centred at a quarter or three-quarter width on a rule: voltage and
			' power on the second rule, power factor and current on the third, voltage drop on the
			' fourth.
			Dim pM2 = LeftP2.Middle(MiddleP2) : fg.AddFigure(Document.CreateText(True, pinakas.WorkingVoltage, pM2.TogPoint(), txth2, 0, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVCenter, "0", 0))
			pM2 = RightP2.Middle(MiddleP2) : fg.AddFigure(Document.CreateText(True, $"P={pinakas.kWFinalAbsorbed:N2} kW", pM2.TogPoint(), txth2, 0, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVCenter, "0", 0))
			pM2 = LeftP3.Middle(MiddleP3) : fg.AddFigure(Document.CreateText(True, $"συνφ={pinakas.cosf:N3}", pM2.TogPoint(), txth2, 0, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVCenter, "0", 0))
			pM2 = RightP3.Middle(MiddleP3) : fg.AddFigure(Document.CreateText(True, $"Ib={pinakas.Ib:N1} A", pM2.TogPoint(), txth2, 0, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVCenter, "0", 0))
			pM2 = LeftP4.Middle(MiddleP4) : fg.AddFigure(Document.CreateText(True, $"ΔU={pinakas.DUTotal:N2} %", pM2.TogPoint(), txth2, 0, PenColors.White, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVCenter, "0", 0))
		End Sub

		''' <summary>
		''' A transformer with no sub nodes but with a fed switchboard becomes a short arrow and a
		''' caption. Any other transformer becomes the transformer block with name, rating and ratio
		''' attributes.
		''' </summary>
		Private Sub AddTrafosketch(fg As FiguresGroup, trafo As Transformer, itemdata As BlockDiagramItemData)
			Dim TopMiddle = itemdata.TopLeft.PolarRight(itemdata.Width / 2)
			If trafo.SubNodes.Count = 0 AndAlso trafo.Pinakas IsNot Nothing Then
				Dim g1 = TopMiddle.TogPoint

				' The stem drops a quarter of BoxHeight from the box's top middle. The triangle
				' g3-g2-g4 has its tip at g2 and a base one eighth of BoxHeight either side of
				' centre; with BoxHeight 32 it is a 4-unit stem with an 8-unit-wide base.
				Dim g2 = g1.Polar(Down, _EDS.BoxHeight / 4)
				Dim g3 = g1.Polar(Down, _EDS.BoxHeight / 8).Polar(Left, _EDS.BoxHeight / 8)
				Dim g4 = g3.Polar(0, _EDS.BoxHeight / 4)
				Dim g5 = g2.Polar(Down, _EDS.DeviceNameTextHeight * 2)

				fg.AddFigure(Document.CreateLine(True, PenColors.BlueSky, 0, "0", g1, g2, Drawings.Constants.LineTypes.SOLID))
				fg.AddFigure(Document.CreatePline(True, PenColors.BlueSky, 0, "0", {g3, g2, g4}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Drawings.Constants.LineTypes.SOLID, 1, ""))
				fg.AddFigure(Document.CreateMultilineText(True, $"{_Strings.LocalizedString("ToTransformerSet")}: {trafo.ShortName}{vbNewLine}{_Strings.LocalizedString("ToDistributionSwitchBoard")}: {trafo.Pinakas.ShortName}", g5, _EDS.DeviceNameTextHeight, _EDS.BoxWidth, 0, PenColors.BlueSky, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVTop, "0"))
			Else
				Dim atraNames As New Dictionary(Of String, String) From {
					{"TRAFO_NAME", trafo.ShortName},
					{"TRAFO_KVA", String.Format("Sn =  {0:N0}kVA", trafo.kVA)},
					{"TRAFO_VOLTS", trafo.Ratio}
				}
				' The block is inserted straight into the document, one BoxHeight below the top
				' middle, instead of being added to fg.
				Document.InsertBlock(_block_trafo, TopMiddle.Polar(Down, _EDS.BoxHeight).TogPoint, 0, 1, "0", "", atraNames, True)
			End If
		End Sub

		''' <summary>
		''' Places the kWh meter block left of the main board and the grid block left of the meter.
		''' Each is linked by a cable run, and the first run carries the board's incomer cable data.
		''' </summary>
		Private Sub AddkWhmetersketch(MainSwitchBoard As Pinakas)

			Dim dataMSB = _dictBlockItemData(MainSwitchBoard)
			Dim tlMSB = dataMSB.TopLeft

			Dim dy = _EDS.BoxHeight / 12
			' Meter sits HorizontalMargin + 7 left of the board's top-left corner, at the same
			' height.
			Dim posKwhMeter = tlMSB.PolarLeft(_EDS.HorizontalMargin + 7)
			Document.InsertBlock(_block_kwh, posKwhMeter.TogPoint, 0, 1, "0", "", Nothing, True)

			Dim fg = New FiguresGroup(MainSwitchBoard)
			Dim p_down As Point = posKwhMeter.PolarDown(12)
			Dim p2 As Point = p_down.PolarDown(20)
			Dim p2a As Point = tlMSB.PolarRight(dataMSB.Width / 2)
			' Cable drops 12 below the meter, then 20 more, and ends at the top middle of the main
			' board box.
			AddCableBetweenNodes(fg, MainSwitchBoard.IncomerCable, p_down, p2, p2a)

			'Insert grid
			Dim zoomMSB As New Dictionary(Of String, String) From {
				{"NAME", "ΔΕΔΔΗΕ"},
				{"VOLTS", "230/400 VAC"},
				{"KVA", ""}
			}

			dy = _EDS.BoxHeight / 20
			' Grid block sits a further HorizontalMargin + 17 to the left of the meter.
			Dim posGrid = posKwhMeter.PolarLeft(_EDS.HorizontalMargin + 10 + 7)
			Dim p3a = posGrid
			p3a.Y -= (25 * dy)
			Document.InsertBlock(_block_grid, posGrid.TogPoint, 0, 1, "0", "", zoomMSB, True)

			fg = New FiguresGroup(_Project.PPCNode)
			Dim p1 As Point = posGrid
			p2 = p1.PolarDown(10) : Dim p3 As Point = posKwhMeter
			Dim p4 As Point = p2.PolarRight(10 + _EDS.HorizontalMargin / 2)
			' Run from the grid goes 10 down, then right by 10 + HorizontalMargin/2, and ends 10
			' above the meter point before dropping onto it.
			AddCableBetweenNodes(fg, p1, p2, p4, p3)

		End Sub

		''' <summary>
		''' Builds the figure group for one node and, when AddCable is set, its incoming cable. The
		''' type test is exact, so subclasses of Pinakas or Transformer get no box.
		''' </summary>
		Private Function GetNodeBlockDiagramScketch(n As DistributionNode, itemdata As BlockDiagramItemData, Optional AddCable As Boolean = False) As FiguresGroup
			Dim fg = New FiguresGroup(n)

			Dim BottomLeft = itemdata.TopLeft.PolarDown(itemdata.Height)
			Dim TopMiddle = itemdata.TopLeft.PolarRight(itemdata.Width / 2)
			Select Case True
				Case n.GetType() Is GetType(Pinakas)
					AddSwitcboardScketch(fg, DirectCast(n, Pinakas), itemdata)
				Case n.GetType() Is GetType(Transformer)
					AddTrafosketch(fg, DirectCast(n, Transformer), itemdata)
			End Select

			If Not AddCable Then
				Return fg
			End If

			Dim IncomingCable As Cable = Nothing
			Dim pinakas = TryCast(n, Pinakas)
			' By default the cable starts and ends at the box's top middle. The branches below
			' move the end for switchboards and the start for children of a known parent board.
			Dim p2a = New Point(TopMiddle), p3a = New Point(TopMiddle) : Dim p4a = New Point(TopMiddle)

			If pinakas IsNot Nothing Then
				' A switchboard's top edge is split into ExtraIncomerCircuits.Count + 2 parts, and
				' the main incomer lands one part in. Width 40 with two extra incomers gives dx =
				' 10.
				Dim dx = itemdata.Width / (pinakas.ExtraIncomerCircuits.Count + 2)
				If n.ParentNode IsNot Nothing AndAlso n.ParentNode.GetType() Is GetType(Transformer) Then
					Dim gTrafo = Document.GetGroup(n.ParentNode)
					If gTrafo IsNot Nothing Then
						Dim m1 = New Matrix()
						' Shifts the parent transformer's group left by Width/2 - dx so its symbol
						' sits over the incomer landing point; with width 40 and dx 10 it moves 10
						' units. It only works if that group was already added to the document.
						m1.TranslateMatrix(-1 * (New gPoint(TopMiddle.X - dx - itemdata.TopLeft.X, 0)))
						gTrafo.TransformBy(m1, True)
					End If
				End If


				IncomingCable = pinakas.IncomerCable
				p2a = itemdata.TopLeft.PolarRight(dx)
			Else
				If n.ParentPanelFeedingCircuit IsNot Nothing Then IncomingCable = n.ParentPanelFeedingCircuit.Cable
			End If

			If pinakas IsNot Nothing Then
				If pinakas.ParentPinakas IsNot Nothing Then
					If _dictBlockItemData.ContainsKey(pinakas.ParentPinakas) Then

						Dim dataOfParent = _dictBlockItemData(pinakas.ParentPinakas)
						' The parent's bottom edge is split into one slot per sub node, counted
						' from the right. With BoxWidth 40 and 4 sub nodes, index 0 leaves 5 units
						' left of the right corner and index 2 leaves 25.
						Dim idx = pinakas.ParentPinakas.SubNodes.IndexOf(pinakas)
						Dim p_topleft = dataOfParent.TopLeft
						Dim p_bottomleft = p_topleft.PolarDown(_EDS.BoxHeight)
						Dim p_bottomright = p_bottomleft.PolarRight(_EDS.BoxWidth)
						Dim dx_parent = (_EDS.BoxWidth / pinakas.ParentPinakas.SubNodes.Count)
						Dim pParent = p_bottomright.PolarLeft(dx_parent / 2 + dx_parent * idx)
						p3a = pParent
						' Each child drops (idx + 1) * dy_bet_cables below the parent, so sibling
						' cables run horizontally at distinct heights and do not overlap.
						p4a = pParent.PolarDown((idx + 1) * _EDS.dy_bet_cables)
					End If
				End If
			End If

			If IncomingCable IsNot Nothing Then AddCableBetweenNodes(fg, IncomingCable, p3a, p4a, p2a)

			Return fg
		End Function

		''' <summary>
		''' Routes a cable from p1 through p1a, then horizontally to a vertical run that lies
		''' BoxWidth/2 + HorizontalMargin/2 left of p2. It rises to 10 above p2 and then drops onto
		''' it. When p2 is p2's box top middle, that vertical run falls midway in the gap left of
		''' the box.
		''' </summary>
		Private Sub AddCableBetweenNodes(fg As FiguresGroup, cable As Cable, p1 As Point, p1a As Point, p2 As Point)
			Dim p22 = p2.PolarUp(10)
			Dim p5 = p22.PolarLeft(_EDS.BoxWidth / 2 + _EDS.HorizontalMargin / 2)
			Dim p4 = New Point(p5.X, p1a.Y, 0, -1, -1)
			Dim p42 = p4.Middle(p5)
			Dim p6 = p4.PolarUp(5)
			' With the target below the source, the horizontal run goes straight to the target's
			' X, and all corner points collapse to one so the route drops directly onto p2.
			If p2.Y < p1.Y Then
				'Ανάποδη σύνδεση γιατί ο συνομιλητής είναι παιδί 
				p4.X = p2.X
				p5 = p4 : p22 = p4
				p6 = New Point(p4.X, p2.Y, 0, -1, -1)
			End If

			' A small right-pointing triangle marks the middle of the horizontal run, and a
			' down-pointing one marks the last 10-unit drop into p2.
			Dim pm1 = p1a.Middle(p4) : Dim _pm11 = pm1.PolarUp(1) : Dim _pm12 = pm1.PolarDown(1) : Dim _pm13 = pm1.PolarRight(2)
			fg.AddFigure(Document.CreatePline(True, PenColors.BlueSky, 0, "0", {_pm11.TogPoint, _pm12.TogPoint, _pm13.TogPoint, _pm11.TogPoint}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Drawings.Constants.LineTypes.SOLID, 1, ""))
			Dim pm2 = p2.Middle(p22) : Dim _pm21 = pm2.PolarLeft(1) : Dim _pm22 = pm2.PolarRight(1) : Dim _pm23 = pm2.PolarDown(2)
			fg.AddFigure(Document.CreatePline(True, PenColors.BlueSky, 0, "0", {_pm21.TogPoint, _pm22.TogPoint, _pm23.TogPoint, _pm21.TogPoint}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Drawings.Constants.LineTypes.SOLID, 1, ""))

			fg.AddFigure(Document.CreatePline(True, PenColors.BlueSky, 0, "0", {p1.TogPoint, p1a.TogPoint, p4.TogPoint, p5.TogPoint, p22.TogPoint, p2.TogPoint}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Drawings.Constants.LineTypes.SOLID, 1, ""))

			If cable IsNot Nothing Then
				Dim text = $"{cable.Form}{vbNewLine}L = {cable.Length:N2} m  ΔU = {cable.DU:N2} %"
				' Label shows the cable's form, length and voltage drop. It is rotated by UP to
				' read vertically beside the rising run, wrapped to VerticalMargin width.
				Dim fg_textAttributes = Document.CreateMultilineText(True, text, p6.TogPoint, _EDS.DevicePropertiesTextHeight, _EDS.VerticalMargin, 0, PenColors.DarkOrange, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVBottom, "0")
				fg_textAttributes.BoxWidth = _EDS.VerticalMargin
				fg_textAttributes.Rotation = Up
				fg_textAttributes.Update()
				fg.AddFigure(fg_textAttributes)
			End If

		End Sub

		''' <summary>
		''' Cable route with no data label, used for the grid-to-meter run: p1, p1a, p1b, then
		''' vertically at p1b's X to 10 above p2, then across and down onto p2. The two direction
		''' markers are placed as in the other overload.
		''' </summary>
		Private Sub AddCableBetweenNodes(fg As FiguresGroup, p1 As Point, p1a As Point, p1b As Point, p2 As Point)
			Dim p22 = p2.PolarUp(10)
			Dim p5 = p22.PolarLeft(_EDS.BoxWidth / 2 + _EDS.HorizontalMargin / 2)
			p5.X = p1b.X
			Dim pm1 = p1a.Middle(p1b)
			Dim _pm11 = pm1.PolarUp(1)
			Dim _pm12 = pm1.PolarDown(1)
			Dim _pm13 = pm1.PolarRight(2)
			fg.AddFigure(Document.CreatePline(True, PenColors.BlueSky, 0, "0", {_pm11.TogPoint, _pm12.TogPoint, _pm13.TogPoint, _pm11.TogPoint}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Drawings.Constants.LineTypes.SOLID, 1, ""))
			Dim pm2 = p2.Middle(p22)
			Dim _pm21 = pm2.PolarLeft(1) : Dim _pm22 = pm2.PolarRight(1) : Dim _pm23 = pm2.PolarDown(2)
			fg.AddFigure(Document.CreatePline(True, PenColors.BlueSky, 0, "0", {_pm21.TogPoint, _pm22.TogPoint, _pm23.TogPoint, _pm21.TogPoint}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Drawings.Constants.LineTypes.SOLID, 1, ""))
			fg.AddFigure(Document.CreatePline(True, PenColors.BlueSky, 0, "0", {p1.TogPoint, p1a.TogPoint, p1b.TogPoint, p5.TogPoint, p22.TogPoint, p2.TogPoint}, Geometry.Polyline.ClosedFlagArgument.Closed, False, Nothing, Drawings.Constants.LineTypes.SOLID, 1, ""))
		End Sub

		' Returns topleft point of the node box
		Function GetNodeTopLeftCornerY(node As DistributionNode) As Double
			' Nodes with no floor are drawn on the building's first floor. A floor missing from
			' _FloorPoints makes the lookup throw KeyNotFoundException.
			Dim f As Floor
			If node.Floor IsNot Nothing Then
				f = node.Floor
			Else
				f = _Project.Building.FirstFloor()
			End If
			Dim p As TSystem.Tuple(Of gPoint, gPoint) = _FloorPoints(f)
			' The box is centred vertically in the band above the floor's label point. With point
			' Y 52.5, Dy_Bet_Level 60 and BoxHeight 30, the top is 52.5 + 15 + 30 = 97.5.
			Return p.A.y + ((_EDS.Dy_Bet_Level - _EDS.BoxHeight) / 2) + _EDS.BoxHeight
		End Function

		Sub SetRiserDocumentPropertiesAndLayers()
			Dim doc = Document.vdDoc
			Dim gLayer As vdLayer

			' Each layer takes its colour from the riser settings or a fixed colour index, and
			' line types are looked up by name in the document.
			gLayer = doc.Layers.Add("SOMATA")
			gLayer.PenColor.SystemColor = _Project.ElectricalRiserSettings.Layer_Somata_Color

			gLayer = doc.Layers.Add("VANES")
			gLayer.PenColor.SystemColor = _Project.ElectricalRiserSettings.Layer_Valves_Color

			gLayer = doc.Layers.Add("EPIPEDA")
			gLayer.PenColor.SystemColor = _Project.ElectricalRiserSettings.Layer_Epipeda_Color

			gLayer = doc.Layers.Add("DHW")
			gLayer.PenColor.SystemColor = _Project.ElectricalRiserSettings.Layer_Supply_Line_Color
			gLayer.LineType = doc.LineTypes.FindName("HIDDEN2")
			gLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.Lw050

			gLayer = doc.Layers.Add("DCW")
			gLayer.PenColor.ColorIndex = 140
			gLayer.LineType = doc.LineTypes.FindName("CONTINUOUS")
			gLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.Lw050

			gLayer = doc.Layers.Add("H_SUPPLY")
			gLayer.PenColor.SystemColor = _Project.ElectricalRiserSettings.Layer_Supply_Line_Color
			gLayer.LineType = doc.LineTypes.FindName("CONTINUOUS")
			gLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.Lw000

			gLayer = doc.Layers.Add("H_RETURN")
			gLayer.PenColor.SystemColor = _Project.ElectricalRiserSettings.Layer_Return_Line_Color
			gLayer.LineType = doc.LineTypes.FindName("HIDDEN2")
			gLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.Lw000

			gLayer = doc.Layers.Add("SC_SUPPLY")
			gLayer.PenColor.ColorIndex = 10
			gLayer.LineType = doc.LineTypes.FindName("CENTER2")
			gLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.Lw050

			gLayer = doc.Layers.Add("SC_RETURN")
			gLayer.PenColor.ColorIndex = 140
			gLayer.LineType = doc.LineTypes.FindName("PHANTOM2")
			gLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.Lw050

			gLayer = doc.Layers.Add("ELECTRICAL")
			gLayer.PenColor.ColorIndex = 40
			gLayer.LineType = doc.LineTypes.FindName("DOT")
			gLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.Lw030

			gLayer = doc.Layers.Add("DIMENSIONS")
			gLayer.PenColor.ColorIndex = 82
			gLayer.LineType = doc.LineTypes.FindName("CONTINUOUS")
			gLayer.LineWeight = VectorDraw.Professional.Constants.VdConstLineWeight.Lw_Default

			gLayer = doc.Layers.Add("TEXT")
			gLayer.PenColor.SystemColor = _Project.ElectricalRiserSettings.Layer_Text_Color
			' A black text layer is switched to the foreground colour so its text follows the
			' display's foreground.
			If VelmeMex.vdUtil.Colors.IsBlack(gLayer.PenColor.SystemColor) Then gLayer.PenColor.IsForGround = True

			gLayer = doc.Layers.Add("FORM")
			gLayer.PenColor.SystemColor = System.Drawing.Color.White

			gLayer = doc.Layers.Add("NODES")
			gLayer.PenColor.SystemColor = System.Drawing.Color.Green

			gLayer = doc.Layers.Add("UNVISIBLE")
			gLayer.PenColor.SystemColor = System.Drawing.Color.Green
			' Frozen, so anything placed on this layer is not displayed.
			gLayer.Frozen = True

		End Sub


		''' <summary>
		''' Adds the page border or form and returns the page size used through FormW and FormH.
		''' </summary>
		Private Sub AddFormAndLegend(ByRef FormW As Double, ByRef FormH As Double)

			Dim doc = Document.vdDoc

			' Text style is created and made active here, so it applies to texts created
			' afterwards that take the active style.
			Dim gStyle As vdTextstyle = doc.TextStyles.Add("GRSIMPL")
			With gStyle
				.FontFile = "Arial Greek"
				.Height = 2.5
			End With
			doc.ActiveTextStyle = gStyle

			Select Case _Project.ElectricalRiserSettings.PageSize
				' For A1 only two rectangles are drawn: the sheet outline and one inset by 10 on
				' every side. The method returns with the sizes from the settings.
				Case Drawings.Constants.PaperSize.A1
					FormW = _Project.ElectricalRiserSettings.PageWidth
					FormH = _Project.ElectricalRiserSettings.PageHeight

					Dim g_rect0 = New vdRect(Document.vdDoc, New gPoint(0, 0), FormW, FormH, 0)
					Document.Entities.Add(g_rect0)

					Dim g_rect10 = New vdRect(Document.vdDoc, New gPoint(10, 10), FormW - 20, FormH - 20, 0)
					Document.Entities.Add(g_rect10)
					Exit Sub
			End Select

			Dim fa = _Project.ReportSettings.ToFormAttributes(_Project.Name, Applications.SimpleLocalization.L("Electrical riser diagram", "Κατακόρυφο ηλεκτρικό διάγραμα "), "", "")
			Printing.FormFile.AddForm(Document.vdDoc, _Project.ElectricalRiserSettings.PageSize, fa, _Project.ReportSettings.Logo)
			Dim box = VelmeMex.vdUtil.Documents.GetBoundingBox(Document.vdDoc, False)
			' For other sizes the page size is the bounding box of everything in the document
			' after the form is added.
			FormW = box.Width : FormH = box.Height
		End Sub

		''' <summary>
		''' Draws one horizontal line per floor, lowest first, each Dy_Bet_Level above the previous.
		''' With Y_First_Level 50 and spacing 60, floors sit at 50, 110, 170. For each floor it
		''' stores the start point shifted right and up by the label's size and the end point
		''' shifted up by the label's height.
		''' </summary>
		Private Function AddFloorElevationLines(lineStartP As gPoint, lineEndP As gPoint) As Dictionary(Of Floor, TSystem.Tuple(Of gPoint, gPoint))
			Dim dictOut = New Dictionary(Of Floor, TSystem.Tuple(Of gPoint, gPoint))
			Dim dy_bet_levels = _Project.ElectricalRiserSettings.Dy_Bet_Level
			For Each F In _Project.Building.Floors_SortedByElevation
				Document.CreateLine(True, PenColors.ByLayer, 1, "EPIPEDA", lineStartP, lineEndP, Drawings.Constants.LineTypes.SOLID)
				Dim tx = Document.CreateText(True, F.NameAndElevation, lineStartP.Polar(Up, 1), _Project.ElectricalRiserSettings.LevelNameTextHeight, 0, PenColors.ByLayer, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVBottom, "EPIPEDA", 0)
				Dim p1 = New gPoint(lineStartP)
				With p1 : .x += tx.BoundingBox.Width : .y += tx.BoundingBox.Height : End With

				Dim p2 = New gPoint(lineEndP)
				With p2 : .y += tx.BoundingBox.Height : End With

				dictOut.Add(F, New TSystem.Tuple(Of gPoint, gPoint)(p1, p2))

				lineStartP = lineStartP.Polar(Up, dy_bet_levels)
				lineEndP = lineEndP.Polar(Up, dy_bet_levels)
			Next

			Return dictOut
		End Function

#Region "dictionary _FloorPoints"
		''' <summary>
		''' Per-floor pair of points set by AddFloorElevationLines at each DrawRiserDiagram;
		''' GetNodeTopLeftCornerY reads the first point's Y.
		''' </summary>
		Private _FloorPoints As Dictionary(Of Floor, TSystem.Tuple(Of gPoint, gPoint))
#End Region

#Region "Dictionary _FloorElements"
		''' <summary>
		''' Reset at each DrawRiserDiagram with one empty list per building floor.
		''' </summary>
		Private _FloorElements As New Dictionary(Of Floor, List(Of BlockDiagramItemData))
#End Region

#Region "Dictionary _dictBlockSize"

		''' <summary>
		''' Box geometry of every node in the drawn tree, set at each DrawRiserDiagram. Cable
		''' routing and the kWh meter sketch read the parent's or main board's box from it.
		''' </summary>
		Private _dictBlockItemData As Dictionary(Of DistributionNode, BlockDiagramItemData)

		''' <summary>
		''' Top-left corner and size of one node's box; as built here, Width is BoxWidth and Height
		''' is BoxHeight.
		''' </summary>
		Public Class BlockDiagramItemData
			Public Node As DistributionNode
			Public TopLeft As Point
			Public Width As Double
			Public Height As Double
			Sub New(Node As DistributionNode, TopLeft As Point, Width As Double, Height As Double)
				Me.Node = Node
				Me.TopLeft = TopLeft
				Me.Width = Width
				Me.Height = Height
			End Sub
		End Class

#End Region

		Private _block_kwh As vdBlock
		Private _block_grid As vdBlock
		Private _block_trafo As vdBlock

		''' <summary>
		''' Angles in radians measured counter-clockwise from the positive X axis, used as Polar
		''' directions and as the cable label rotation.
		''' </summary>
		Private Const RIGHT As Double = 0
		Private Const UP As Double = Math.PI / 2
		Private Const LEFT As Double = Math.PI
		Private Const DOWN As Double = Math.PI * 3 / 2

	End Class

End Namespace
