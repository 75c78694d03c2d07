' Draws single-line diagrams of an electrical switchboard (Pinakas) into a VectorDraw-based
' document, and exports legend sheets of the symbols used. Every busbar, circuit and material is
' first sketched at the origin as a SingleLineSketch group registered with the document, which
' GetGroup later finds again by its element. PreparePinakasPages sketches the whole board once,
' measures each group and splits the ordered element list into pages by width. DrawPinakas then
' sketches again, shifts the page's groups rightward along a running x cursor, removes the figures
' of elements not on the page and draws the horizontal bars over the placed groups. Other public
' methods give single-item previews, and _Pinakas and _Pages carry state from preparation to
' drawing.
Imports VelmeMex.Drawings, VelmeMex.Drawings.Constants, VelmeMex.Electrical.Libraries, VectorDraw.Actions, VectorDraw.Geometry, VectorDraw.Professional.Constants, VectorDraw.Professional.vdFigures, VectorDraw.Professional.vdObjects, VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Drawings.Table
Imports VelmeMex.Electrical.Elements
Imports System.Drawing
Imports VectorDraw.Professional.vdCollections
Imports VelmeMex.Geometry
Imports VelmeMex.Electrical.Libraries.Material
Imports VelmeMex.Electrical.Elements.Circuit
Imports VelmeMex.TSystem.Collections

Namespace Sketches
''' <summary>
''' Layout sizes are public fields in drawing units, so a caller can tune them before drawing. Most
''' vertical positions are fixed depths below y = 0 and do not depend on the element.
''' </summary>
Public Class Singleline
    ''' <summary>
    ''' SplitInForms draws one page of elements inside an A3 form; SingleSheet draws every element
    ''' on one sheet and allows the panel info text.
    ''' </summary>
    Public FormatMode As FormatModes
    ''' <summary>
    ''' Read only when FormatMode is SingleSheet, where DrawPinakas then writes the board name, data
    ''' and type centred below the drawing.
    ''' </summary>
    Public AddPanelInfo As Boolean = False

    ''' <summary>
    ''' String table whose file name ends in the current application language; only the legend title
    ''' is read from it.
    ''' </summary>
    Private _Strings As New LocalizedStrings(String.Format("Electrical\Singleline_{0}", Application.Current.Language))
    ''' <summary>
    ''' Horizontal element positions and MV cell widths are snapped to multiples of this value
    ''' through GetNextMultiple, so adjacent elements line up on a common grid.
    ''' </summary>
    Public GridUnit As Integer = 5
    ''' <summary>
    ''' Radius of the filled dot drawn at every connection to a bar. It also sets the extra drop of
    ''' circuits on a sub-busbar and the gap between a sub-busbar's materials and its bar.
    ''' </summary>
    Public ConnectionCircleRadious As Double = 1.5
    ''' <summary>
    ''' Terminal and end box blocks are inserted this far below the circuit end depth, and the cable
    ''' stack starts twice this distance below it.
    ''' </summary>
    Public TerminalRadious As Double = 1
    ''' <summary>
    ''' Line type scale for the dotted medium-voltage cell outlines.
    ''' </summary>
    Public MVCellLineTypeScale As Double = 15
    ''' <summary>
    ''' ShareCircuitsToPages opens a new page when the running width of the current page plus the
    ''' next element's width would go past this value.
    ''' </summary>
    Public PageUsableWidth As Double = 330
    ''' <summary>
    ''' Text height for the panel info; DrawPanelInfo draws it 1.4 times larger, 2.8 units by
    ''' default.
    ''' </summary>
    Public SingleLineTextHeight As Double = 2.0
    Public SingleLineLoadNoTextHeight As Double = 2.0
    Public BusbarExtraVerticalLength As Double = 5
    ''' <summary>
    ''' Only the DrawCircuit preview uses this: when there is no parent sketch, the stub of
    ''' sub-busbar is drawn this far above the circuit's connection point.
    ''' </summary>
    Public BusbarVerticalOffest As Double = 20
    ''' <summary>
    ''' In the DrawBusbar coupler preview, each of the two bar stubs reaches this far to each side
    ''' of its point.
    ''' </summary>
    Public BusbarHorizontalOverflow As Double = 5
    Public BusBarThickness As Double = 0.8
    ''' <summary>
    ''' A coupler's bottom leg is at least this long, or as wide as its materials if they are wider.
    ''' </summary>
    Public CouplerBottomLength As Double = 25
    Public CouplerLeftOffset As Double = 5
    ''' <summary>
    ''' Depth of a coupler's U shape below its connection point; the return leg climbs back by the
    ''' same amount.
    ''' </summary>
    Public CouplerHeight As Double = 90
    ''' <summary>
    ''' Gap kept after a coupler, both in the width counted for paging and in the low-voltage x
    ''' cursor during placement.
    ''' </summary>
    Public CouplerSpaceAfter As Double = 5
    ''' <summary>
    ''' Every circuit line runs from its connection point down to y = -MainCircuitMaxHeight, where
    ''' the terminals sit. MV cells are this height plus 15, which is 125 with the default.
    ''' </summary>
    Public MainCircuitMaxHeight As Double = 110
    Public CircuitBottomCircleRadius As Double = 4
    Public CircuitBottomCirclePenwidth As Double = 0
    ''' <summary>
    ''' Last gap of the cable stack; the comment block goes at its bottom end, 221 below y = 0 with
    ''' the default values.
    ''' </summary>
    Public CircuitBottomDescription As Double = 55
    ''' <summary>
    ''' The horizontal bar starts at least this far left of the first element's connection point and
    ''' reaches at least this far past it.
    ''' </summary>
    Public BlockBarOffsetFactor As Double = 3.5
    Public BlockSubBusbarLength As Double = 15

    Public CableTextHOffset As Double = 3
    Public CableTextVOffset As Double = 6
    ''' <summary>
    ''' Vertical length reserved for a cable block. The rotated cable texts are centred at half this
    ''' length.
    ''' </summary>
    Public CableDescrLength As Double = 50
    Public CableTextHeight As Double = 2

    ''' <summary>
    ''' Point where the A3 form block goes on every form page and legend page.
    ''' </summary>
    Public FormInsertionPoint As New VelmeMex.Geometry.Point(-20, -270)
    ''' <summary>
    ''' Display settings that decide which values appear in cable and comment texts and whether
    ''' load-specific cable blocks are used.
    ''' </summary>
    Private ES As Settings
    Private _Doc As Drawings.Document
    ''' <summary>
    ''' Board last given to PreparePinakasPages. DrawPinakas, the legend and the paging methods all
    ''' read it, so it must be set before they run.
    ''' </summary>
    Private _Pinakas As Pinakas
    ''' <summary>
    ''' Page number, counted from 1, mapped to that page's element list and an image.
    ''' ShareCircuitsToPages stores Nothing as the image.
    ''' </summary>
    Private _Pages As Dictionary(Of Integer, TSystem.Tuple(Of IList(Of BusbarElement), Image))

    ''' <summary>
    ''' Legend area from (-10,-225) to (390,15), which is 400 wide and 240 high. GetSymbolsTable
    ''' divides it into LegendColumns by LegendRows cells.
    ''' </summary>
    Public LegendRectangle As New VectorDraw.Geometry.Box(New gPoint(-10, -225), New gPoint(390, 15))
    Public LegendInsertionPoint As New gPoint(-10, 15)
    Public LegendColumns As Integer = 3
    ''' <summary>
    ''' With 3 columns and 5 rows, each legend sheet holds 15 symbols.
    ''' </summary>
    Public LegendRows As Integer = 5


    ''' <summary>
    ''' Symbol blocks are loaded once in the constructor and reused for every insert. _FormBlock
    ''' stays Nothing until a form page first needs it.
    ''' </summary>
    Private _CapacitorBlock As vdBlock
    Private _TerminaBlock As vdBlock
    Private _CableEndBoxBlock As vdBlock
    Private _CommentBlock As vdBlock
    Private _CableSimpleBlock As vdBlock
    Private _CableWithoutCircleBlock As vdBlock
    Private _CableBlockWithTrafo As vdBlock
    Private _CableBlockWithGenerator As vdBlock
    Private _CableBlockWithUPS As vdBlock
    Private _CableBlockWithSwitchBoard As vdBlock
    Private _CableBlockWithMotor As vdBlock
    Private _CableBlockWithLight As vdBlock
    Private _CableBlockWithSocket As vdBlock
    Private _kwhBlock As vdBlock
    Private _MissingMaterialBlock As vdBlock
    Private _FormBlock As vdBlock
    ''' <summary>
    ''' When set, GetCircuitSketch frames each circuit sketch with its bounding rectangle.
    ''' </summary>
    Public DebugMode As Boolean = False
    Public AddLegend As Boolean = False
    ''' <summary>
    ''' When false, sub-busbars that are not couplers and have no elements are skipped both in
    ''' paging and in placement.
    ''' </summary>
    Public ShowEmptySubBusbars As Boolean = True
#Region "public methods"
    ''' <summary>
    ''' Loads each fixed symbol block through BlockFullPath, which resolves the name under the
    ''' electrical single-line blocks folder. Mode defaults to SplitInForms.
    ''' </summary>
    Public Sub New(ByVal Document As Document, ByVal Settings As Settings, Optional ByVal Mode As FormatModes = FormatModes.SplitInForms)
        _Doc = Document
        ES = Settings
        FormatMode = Mode
        _CapacitorBlock = _Doc.LoadBlock(BlockFullPath("CAP_D.dwg"), "")
        _TerminaBlock = _Doc.LoadBlock(BlockFullPath("_TERMINA.DWG"), "")
        _CableEndBoxBlock = _Doc.LoadBlock(BlockFullPath("ENDBOX_I.DWG"), "")
        _CommentBlock = _Doc.LoadBlock(BlockFullPath("_COMMENT.DWG"), "")
        _CableSimpleBlock = _Doc.LoadBlock(BlockFullPath("_CABLE.DWG"), "")
        _CableBlockWithTrafo = _Doc.LoadBlock(BlockFullPath("_CABLE_WITH_TRAFO.DWG"), "")
        _CableBlockWithGenerator = _Doc.LoadBlock(BlockFullPath("_CABLE_WITH_GENERATOR.DWG"), "")
        _CableBlockWithUPS = _Doc.LoadBlock(BlockFullPath("_CABLE_WITH_UPS.DWG"), "")
        _CableBlockWithSwitchBoard = _Doc.LoadBlock(BlockFullPath("_CABLE_WITH_SWITCHBOARD.DWG"), "")
        _CableBlockWithMotor = _Doc.LoadBlock(BlockFullPath("_CABLE_WITH_MOTOR.DWG"), "")
        _CableBlockWithLight = _Doc.LoadBlock(BlockFullPath("_CABLE_WITH_LIGHT.DWG"), "")
        _CableBlockWithSocket = _Doc.LoadBlock(BlockFullPath("_CABLE_WITH_SOCKET.DWG"), "")
        _CableWithoutCircleBlock = _Doc.LoadBlock(BlockFullPath("_CABLE_without_circle.DWG"), "")
        _kwhBlock = _Doc.LoadBlock(BlockFullPath("kwh_meter_general.DWG"), "")
        _MissingMaterialBlock = _Doc.LoadBlock(BlockFullPath("Missing_LibMaterial.dwg"), "")
    End Sub
    Public ReadOnly Property Document As Document
        Get
            Return _Doc
        End Get
    End Property
    ''' <summary>
    ''' Reads _Pages, so PreparePinakasPages must have run first.
    ''' </summary>
    Public ReadOnly Property NumberOfPages As Integer
        Get
            Return _Pages.Count
        End Get
    End Property
    ''' <summary>
    ''' Collects the stored image of each page in the dictionary's order. Since ShareCircuitsToPages
    ''' stores Nothing, the entries are Nothing until something else fills them.
    ''' </summary>
    Public ReadOnly Property GetPageThumbs As List(Of Image)
        Get
            Dim list As New List(Of Image)
            For Each x As KeyValuePair(Of Integer, TSystem.Tuple(Of IList(Of BusbarElement), Image)) In _Pages
                list.Add(x.Value.B)
            Next
            Return list
        End Get
    End Property
    ''' <summary>
    ''' If the same board object is passed again without Redefine, it only returns the stored page
    ''' images, and only when CreateThumbs is set. Otherwise it re-sketches the board, pages it and
    ''' returns an empty list.
    ''' </summary>
    Public Function PreparePinakasPages(proj As ElectricalProject, p As Pinakas, Optional ByVal Redefine As Boolean = False, Optional ByVal CreateThumbs As Boolean = True) As IList(Of Image)
        Dim list As New List(Of Image)
        If Not Redefine AndAlso _Pinakas Is p Then
            If CreateThumbs Then
                list = GetPageThumbs
            End If
        Else
            _Pinakas = p
            _Doc.DisableRedraw = True
            ' Entities and images are cleared so that groups and figures of a previous board
            ' cannot mix with the new sketches.
            _Doc.ClearEntities()
            _Doc.vdDoc.Images.RemoveAll()
            ' Sketches and registers a group for every element of the board at the origin.
            ' ShareCircuitsToPages measures these groups through GetGroup, so this call must come
            ' first.
            GetBusBarSketch(_Pinakas.MainBusbar)
            Dim busElements As New List(Of BusbarElement)
            ' Element order is the incomer first, then the main busbar's elements in their
            ' recursive order, and then the extra incomers inserted after their anchor elements.
            busElements.Add(p.IncomerCircuit)
            busElements.AddRange(p.MainBusbar.GetBusBarElementsRecursive)
            AddExtraIncomerCircuits(busElements)
            _Pages = ShareCircuitsToPages(busElements)
            _Doc.DisableRedraw = False
            ' The drawing is cleared again after measuring. The pages keep only element
            ' references, and DrawPinakas re-sketches them.
            _Doc.ClearEntities()
        End If
        Return list
    End Function
    ''' <summary>
    ''' Needs PreparePinakasPages first, because it uses _Pinakas and _Pages. The whole board is
    ''' sketched again because the earlier entities were cleared; figures of elements not on the
    ''' page are removed later.
    ''' </summary>
    Public Sub DrawPinakas(ByVal p As ElectricalProject, Optional ByVal PageNo As Integer = 1)
        _Doc.DisableRedraw = True
        _Doc.ClearEntities()
        'Main busbar
        GetBusBarSketch(_Pinakas.MainBusbar)
        'Draw single-line

        PageNo = System.Math.Max(1, PageNo)
        ' Clamps the page number into 1..page count. With 3 pages, 0 becomes 1 and 7 becomes 3.
        PageNo = System.Math.Min(PageNo, _Pages.Count)
        Dim busElements As New List(Of BusbarElement)
        ' In form mode only the stored page list is drawn, inside a form. In single-sheet mode the
        ' full element list is rebuilt in the same order PreparePinakasPages uses.
        If FormatMode = FormatModes.SplitInForms Then
            busElements.AddRange(_Pages(PageNo).A)
            InsertForm(PageNo, p)
        Else
            busElements = New List(Of BusbarElement)
            busElements.Add(_Pinakas.IncomerCircuit)
            busElements.AddRange(_Pinakas.MainBusbar.GetBusBarElementsRecursive)
            AddExtraIncomerCircuits(busElements)
        End If
        ' Order matters: groups are moved first so that their boxes are final, then unused figures
        ' are removed, and then bars are drawn from the placed groups' extents.
        PlaceElementsHorizontaly(busElements)
        RemoveHidden(busElements)
        DrawHorizontalBars(busElements, PageNo)

        If AddLegend Then
            AddSimpleSymbolsLegendSketch()
        End If
        ' The panel info is placed relative to the drawing's bounding box, so it runs after
        ' everything else is drawn.
        If FormatMode = FormatModes.SingleSheet AndAlso AddPanelInfo Then
            DrawPanelInfo()
        End If

        _Doc.DisableRedraw = False
        _Doc.Redraw()
    End Sub
    ''' <summary>
    ''' Previews one busbar on a cleared drawing. The main busbar is only shown when its elements
    ''' are drawn too; otherwise nothing is drawn.
    ''' </summary>
    Public Sub DrawBusbar(b As BusBar, AddElements As Boolean)
        _Doc.ClearEntities()
        If Not AddElements AndAlso b.IsMainBusBar Then
            Exit Sub
        End If

        Dim s As SingleLineSketch = GetBusBarSketch(b, AddElements)
        ' For a coupler, two short bar stubs are drawn: one centred on the connection point and
        ' one shifted right by CoupleHorizontalDistance. A dot marks the second point.
        If b.IsCoupler Then
            Dim p0 = s.ConnectionPoint.Polar(System.Math.PI, BusbarHorizontalOverflow)
            Dim p00 = s.ConnectionPoint.Polar(0, BusbarHorizontalOverflow)
            _Doc.CreateLine(True, PenColors.ByBlock, CSng(BusBarThickness), "ONE_LINE", p0, p00)

            p0 = p0.Polar(0, s.CoupleHorizontalDistance)
            p00 = p00.Polar(0, s.CoupleHorizontalDistance)
            _Doc.CreateLine(True, PenColors.ByBlock, CSng(BusBarThickness), "ONE_LINE", p0, p00)
            _Doc.CreateCircle(True, PenColors.ByBlock, 0, "ONE_LINE", s.BusbarSecondPoint, ConnectionCircleRadious, True)
        Else
            ' A plain busbar gets one bar spanning its sketch's left and right extents, measured
            ' from the connection point.
            Dim p0 = s.ConnectionPoint.Polar(System.Math.PI, s.Left)
            Dim p00 = s.ConnectionPoint.Polar(0, s.Right)
            _Doc.CreateLine(True, PenColors.ByBlock, CSng(BusBarThickness), "ONE_LINE", p0, p00)
        End If
    End Sub
    ''' <summary>
    ''' Previews one circuit. If the circuit starts a sub-busbar, the parent busbar is sketched
    ''' without its elements, and the circuit is pushed down by that sketch's height so it hangs
    ''' below the busbar materials.
    ''' </summary>
    Public Sub DrawCircuit(c As Circuit)
        _Doc.ClearEntities()
        Dim s As SingleLineSketch = Nothing
        Dim d = 0.0
        If c.IsStartOfSubBusBar Then
            s = GetBusBarSketch(c.ParentBusBar, False)
            d = s.GetBoundingBox.Height
        End If
        Dim cs As SingleLineSketch = GetCircuitSketch(c, d, False)
        ' The bar reaches at least 5 units to each side, so a narrow circuit still shows a visible
        ' bar.
        Dim p0 = cs.ConnectionPoint.Polar(System.Math.PI, System.Math.Max(cs.Left, 5))
        Dim p00 = cs.ConnectionPoint.Polar(0, System.Math.Max(cs.Right, 5))
        _Doc.CreateLine(True, PenColors.ByBlock, CSng(BusBarThickness), "ONE_LINE", p0, p00)

        ' Draws a 30-unit sub-busbar stub, centred either on the parent sketch's connection point
        ' or BusbarVerticalOffest above the circuit.
        If c.IsOnSubBusBar Then
            Dim ptest1 As gPoint
            Dim ptest2 As gPoint
            If Not s Is Nothing Then
                ptest1 = s.ConnectionPoint.Polar(System.Math.PI, 15)
                ptest2 = s.ConnectionPoint.Polar(0, 15)
            Else
                ptest1 = cs.ConnectionPoint.Polar(HalfPI, BusbarVerticalOffest).Polar(System.Math.PI, 15)
                ptest2 = cs.ConnectionPoint.Polar(HalfPI, BusbarVerticalOffest).Polar(0, 15)
            End If
            _Doc.CreateLine(True, PenColors.ByBlock, CSng(BusBarThickness), "ONE_LINE", ptest1, ptest2)
        End If
    End Sub
    ''' <summary>
    ''' Previews a library feeder. Abs is taken on the left extent before drawing its bar.
    ''' </summary>
    Public Sub DrawLibFeeder(f As Feeder)
        _Doc.ClearEntities()
        Dim cs As SingleLineSketch = Me.GetLibFeederScketch(f)
        Dim p0 = cs.ConnectionPoint.Polar(System.Math.PI, System.Math.Abs(cs.Left))
        Dim p00 = cs.ConnectionPoint.Polar(0, cs.Right)
        _Doc.CreateLine(True, PenColors.ByBlock, CSng(BusBarThickness), "ONE_LINE", p0, p00)
    End Sub
    ''' <summary>
    ''' Draws one switchgear material with both its stack point and its base point at the origin.
    ''' </summary>
    Public Sub DrawSwitchgearMaterial(ByVal m As SwitchgearMaterial)
        _Doc.ClearEntities()
        GetMaterialSketch(m, New gPoint(0, 0), New gPoint(0, 0))
    End Sub
#End Region
    ''' <summary>
    ''' Union of the single-line symbols of all given boards, kept in the order each was first met.
    ''' Duplicates are found through Contains, so Symbol equality decides what counts as the same
    ''' symbol.
    ''' </summary>
    Public Shared Function GetUniqueSymbols(ByVal PinakesSelection As IEnumerable(Of Pinakas)) As List(Of Symbol)
        Dim result As New List(Of Symbol)
        For Each p As Pinakas In PinakesSelection
            For Each elem As Symbol In p.GetSinglelineSymbols
                If Not result.Contains(elem) Then
                    result.Add(elem)
                End If
            Next
        Next
        Return result
    End Function
#Region "private methods"
    ''' <summary>
    ''' Dispatches on the exact runtime type, so any other type, derived types included, gives
    ''' Nothing. A circuit on a sub-busbar that is neither main nor coupler drops by its parent's
    ''' materials height plus one dot radius; a 30-high material stack gives 31.5. The parent group
    ''' already exists because GetBusBarSketch registers it before sketching its elements.
    ''' </summary>
    Private Function GetBusBarElementFigures(ByVal be As BusbarElement) As SingleLineSketch
        Select Case True
            Case be.GetType Is GetType(BusBar)
                Return Me.GetBusBarSketch(DirectCast(be, BusBar))
            Case be.GetType Is GetType(Circuit)
                Dim rightOffset = 0.0
                Dim sketch = CType(_Doc.GetGroup(be.ParentBusBar), SingleLineSketch)
                If Not be.ParentBusBar.IsMainBusBar AndAlso Not be.ParentBusBar.IsCoupler AndAlso Not sketch Is Nothing Then
                    rightOffset = sketch.MaterialsBB.Height + ConnectionCircleRadious
                End If
                Return Me.GetCircuitSketch(DirectCast(be, Circuit), rightOffset, True)
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Builds a busbar sketch at the origin. For the main busbar only the incomer circuit is
    ''' sketched. Any other busbar gets a connection dot and a downward material stack, and the
    ''' stack's end comes back through the ByRef p1 of GetMaterialCollectionFigures.
    ''' </summary>
    Private Function GetBusBarSketch(ByVal b As BusBar, Optional ByVal DrawBusBarElements As Boolean = True) As SingleLineSketch
        Dim bGroup As New SingleLineSketch(b)
        ' The group is registered before the child elements are sketched, so
        ' GetBusBarElementFigures can find it for circuits on this busbar.
        _Doc.AddGroup(bGroup)
        Dim p0 As New gPoint(0, 0)                              'main connection point
        Dim p1 As New gPoint(0, 0)
        Dim pEnd As New gPoint(0, -Me.MainCircuitMaxHeight)         'bus end vertical point
        Dim MaterialsBB As New VectorDraw.Geometry.Box
        If b.IsMainBusBar Then
            bGroup.AddSubGroup(Me.GetCircuitSketch(b.Pinakas.IncomerCircuit, 0, True))
        Else
            'add connection circle
            bGroup.AddFigure(_Doc.CreateCircle(True, PenColors.ByBlock, 0, "ONE_LINE", p0, ConnectionCircleRadious, True))
            'add subbusbar element materials
            Dim subGroups As List(Of FiguresGroup) = GetMaterialCollectionFigures(b.Materials, p0, p1)
            MaterialsBB = FiguresGroup.GetBoundingBox(subGroups)
            For Each subgroup In subGroups
                bGroup.AddSubGroup(subgroup)
                bGroup.AddFigures(subgroup.GetFigures)
            Next
            bGroup.AddSubGroups(subGroups)
            ' The sub-busbar's horizontal bar sits one dot radius below the bottom of its material
            ' stack. DrawHorizontalBars reads this point's y.
            bGroup.BusbarSecondPoint = p1.Polar(3 * HalfPI, ConnectionCircleRadious)

            ' For a coupler, an open polyline runs from the stack bottom down to CouplerHeight
            ' below the origin, right by the larger of CouplerBottomLength and the materials
            ' width, and back up. The coupled bar continues from the top of that return leg, which
            ' becomes the second point.
            If b.IsCoupler Then
                Dim p00 = p0.Polar(3 * HalfPI, CouplerHeight)
                Dim p000 = p00.Polar(0, System.Math.Max(CouplerBottomLength, MaterialsBB.Width))
                Dim p001 = p000.Polar(HalfPI, CouplerHeight)
                bGroup.AddFigure(_Doc.CreatePline(True, PenColors.ByBlock, 0, "ONE_LINE", New gPoint() {p1, p00, p000, p001}, Polyline.ClosedFlagArgument.Open))
                bGroup.BusbarSecondPoint = p001

                ' A short line of length CouplerLeftOffset runs right from the coupler's second
                ' point.
                Dim p0012 = p001.Polar(0, CouplerLeftOffset)
                bGroup.AddFigure(_Doc.CreateLine(True, 249, 0, "ONE_LINE", p001, p0012))
            End If
        End If
        bGroup.MaterialsBB = MaterialsBB
        bGroup.ConnectionPoint = p0
        ' For a medium-voltage coupler, the materials box is expanded and its left extent and
        ' remaining width are snapped to GridUnit. Two dotted cells are drawn from 5 below the
        ' circuit end depth: one for the overvoltage device, one GridUnit narrower than their sum,
        ' and a second, 2 GridUnits wide, for the switchgear to its right.
        If b.IsCoupler AndAlso b.Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
            'Cell of overvoltage device
            Dim tempBox As New VelmeMex.Geometry.Box(MaterialsBB)
            tempBox.Expand(10)
            Dim tempLeft As Double = System.Math.Abs(tempBox.Left)
            Dim tempWidth As Double = tempBox.Width - tempLeft

            Dim tempLeft2 As Integer = VelmeMex.Math.Util.GetNextMultiple(tempLeft, Me.GridUnit)
            Dim tempWidth2 As Integer = VelmeMex.Math.Util.GetNextMultiple(tempWidth, Me.GridUnit)
            Dim p000 = pEnd.Polar(System.Math.PI, tempLeft2).Polar(HalfPI * 3, 5)
            AddMVCellCLine(bGroup, p000, (tempLeft2 + tempWidth2) - Me.GridUnit)

            'Cell of switchgear
            Dim p0111 = p000.Polar(0, (tempLeft2 + tempWidth2) - Me.GridUnit)
            Dim width As Integer = 2 * Me.GridUnit
            AddMVCellCLine(bGroup, p0111, width)
        End If
        If DrawBusBarElements Then
            ' Every direct child is sketched recursively and nested in this group. The board's
            ' extra incomers hanging on this busbar follow them.
            b.BusBarElements.ToList.ForEach(Sub(be) bGroup.AddSubGroup(GetBusBarElementFigures(be)))
            b.Pinakas.ExtraIncomerCircuits.ToList.ForEach(Sub(eic)
                                                              If eic.ParentBusBar Is b Then bGroup.AddSubGroup(GetBusBarElementFigures(eic))
                                                          End Sub)
        End If
        Return bGroup
    End Function
    ''' <summary>
    ''' Builds a circuit sketch at the origin, shifted down by the absolute busbar offset, so the
    ''' sign of busBarVerticalOffset does not matter. With addCableAndComments off, as in the
    ''' previews, no cable, meter or comment blocks are added.
    ''' </summary>
    Private Function GetCircuitSketch(ByVal c As Circuit, ByVal busBarVerticalOffset As Double, ByVal addCableAndComments As Boolean) As SingleLineSketch
        Dim cGroup As New SingleLineSketch(c)
        _Doc.AddGroup(cGroup)

        ' An extra incomer with no feeding source, or one fed through a single changeover or
        ' disconnector switch, gets an empty sketch. The second case is drawn as part of the main
        ' incomer, 35 units to its right.
        If c.IsExtraIncomer Then
            If c.Load.FeedingSource Is Nothing Then
                cGroup.MaterialsBB = New VectorDraw.Geometry.Box
                cGroup.ConnectionPoint = New gPoint(0, 0)
                Return cGroup
            End If
            Select Case c.Load.FeedingSource.ConnectionMode
                Case Source.SouceConnectionModes.OneChangeOverSwitch, Source.SouceConnectionModes.OneDisconnectorSwitch
                    cGroup.MaterialsBB = New VectorDraw.Geometry.Box
                    cGroup.ConnectionPoint = New gPoint(0, 0)
                    Return cGroup
            End Select
        End If

        ' p1 starts at p0 and is moved by GetMaterialCollectionFigures through ByRef to the bottom
        ' of the material stack.
        Dim p0 As New gPoint(0, -System.Math.Abs(busBarVerticalOffset))     'already added bus offset
        Dim pEnd As New gPoint(0, -Me.MainCircuitMaxHeight)         'circuit end vertical point
        Dim p1 As gPoint = New gPoint(p0)                           'vertical point on bus
        _Doc.AddLayer("ONE_LINE")
        cGroup.AddFigure(_Doc.CreateCircle(True, PenColors.ByBlock, 0, "ONE_LINE", p1, ConnectionCircleRadious, True))
        Dim materialGroups As List(Of FiguresGroup) = GetMaterialCollectionFigures(c.Materials, p0, p1)
        Dim MaterialsBB As VectorDraw.Geometry.Box = FiguresGroup.GetBoundingBox(materialGroups)
        cGroup.AddSubGroups(materialGroups)
        ' Metering devices, capacitors and extra circuits with an SPD on the busbar show only
        ' their material stack, with no down line or terminal.
        If (c.Load.LoadType = LoadTypes.Metering_Devices OrElse c.Load.LoadType = LoadTypes.Capacitor) OrElse (c.Role = Circuit.Roles.Extra AndAlso c.ContainsSPDOnBusbar) Then
            'meter or capacitor or extra SPD
        Else
            ' The down line is drawn only when the stack ends above the circuit end depth. A stack
            ' ending at -80 gets a line to -110; a stack reaching -120 gets none.
            If System.Math.Abs(p1.y) < System.Math.Abs(pEnd.y) Then
                cGroup.AddFigure(_Doc.CreateLine(True, PenColors.ByBlock, 0, "ONE_LINE", p1, pEnd))
                If c.Load.LoadType = LoadTypes.Motor AndAlso c.Load.StarterIndex = Starters.StarDelta Then 'add middle wire
                    cGroup.AddFigure(_Doc.CreateLine(True, PenColors.ByBlock, 0, "ONE_LINE", p1.Polar(0, 35), pEnd.Polar(0, 35)))
                End If
            End If

            'Add termina or MV end box block
            If c.Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                cGroup.AddFigure(_Doc.InsertBlock(_CableEndBoxBlock, pEnd.Polar(3 * HalfPI, TerminalRadious), 0, 1, "0", "", Nothing, True))
            Else
                cGroup.AddFigure(_Doc.InsertBlock(_TerminaBlock, pEnd.Polar(3 * HalfPI, TerminalRadious), 0, 1, "0", "", c.Load.AttributesTerminals, True))
            End If

            ' When the last material starts an aux sub-busbar, the line and terminal repeat for
            ' each extra output at multiples of its spacing. Three elements with spacing 20 give
            ' extra outputs at 20 and 40; one element gives none, because the loop runs from 1 to
            ' 0.
            If c.Materials.Count > 0 AndAlso c.Materials.LastItem.IsStartOfAuxSubBusbar Then 'add subbusbar above last item
                If System.Math.Abs(p1.y) < System.Math.Abs(pEnd.y) Then
                    'add aux terminals
                    'add line   
                    Dim S = c.Materials.LastItem.NoOfElementsInSubBusbar - 1
                    For i As Integer = 1 To S Step 1
                        Dim D = c.Materials.LastItem.DistanceBetweenElements
                        cGroup.AddFigure(_Doc.CreateLine(True, PenColors.ByBlock, 0, "ONE_LINE", p1.Polar(0, D * i), pEnd.Polar(0, D * i)))
                        cGroup.AddFigure(_Doc.InsertBlock(_TerminaBlock, pEnd.Polar(3 * HalfPI, TerminalRadious).Polar(0, D * i), 0, 1, "0", "", c.Load.AttributesTerminals, True))
                    Next
                End If
            End If

            ' Adds the star-delta extra terminal under the second line, 35 units right, but only
            ' for three-phase circuits.
            If c.Phases = 3 AndAlso c.Load.LoadType = LoadTypes.Motor AndAlso c.Load.StarterIndex = Starters.StarDelta Then
                cGroup.AddFigure(_Doc.InsertBlock(_TerminaBlock, pEnd.Polar(3 * HalfPI, TerminalRadious).Polar(0, 35), 0, 1, "0", "", c.Load.AttributesMotorStarDeltaExtraTerminals, True))
            End If


            ' An incomer whose board has a second source on a changeover or disconnector switch
            ' gets that second input 35 units to the right. Its top point comes from the
            ' changeover switch material when there is one, or else lies 35 units right of the
            ' stack bottom.
            If c.Role = Circuit.Roles.Incomer AndAlso (c.Pinakas.HasExtraSourceConnectedByChangeOverSwitch Or c.Pinakas.HasExtraSourceConnectedByDisconnectorSwitch) Then
                '35mm from Incomer circuit, the secondary input is added
                Dim changeOverIncomerTopPoint As gPoint = GetSecondIncomerTopCableConnection(materialGroups)
                If changeOverIncomerTopPoint Is Nothing Then
                    changeOverIncomerTopPoint = p1.Polar(0, 35)
                End If
                ' For a disconnector source, a horizontal link with a half-size dot joins the
                ' stack bottom to the second input.
                If c.Pinakas.HasExtraSourceConnectedByDisconnectorSwitch Then
                    cGroup.AddFigure(_Doc.CreateLine(True, PenColors.ByBlock, 0, "ONE_LINE", p1, p1.Polar(0, 35)))
                    cGroup.AddFigure(_Doc.CreateCircle(True, PenColors.ByBlock, 0, "ONE_LINE", p1, ConnectionCircleRadious / 2, True))
                End If
                Dim changeOverIncomer As Circuit = Nothing
                ' Takes the extra-incomer circuit of the first extra source connected by either
                ' switch mode; any further matches are ignored.
                For Each extraSource In c.Pinakas.ExtraSources
                    Select Case extraSource.ConnectionMode
                        Case Source.SouceConnectionModes.OneChangeOverSwitch, Source.SouceConnectionModes.OneDisconnectorSwitch
                            changeOverIncomer = c.Pinakas.GetExtraIncomerCircuit(extraSource)
                            Exit For
                    End Select
                Next
                If Not changeOverIncomer Is Nothing Then
                    'in case of changeover switch, the materials are drawn and not blocks
                    cGroup.AddSubGroups(GetMaterialCollectionFigures(changeOverIncomer.Materials, changeOverIncomerTopPoint, p1))
                    cGroup.AddFigure(_Doc.CreateLine(True, PenColors.ByBlock, 0, "ONE_LINE", p1, pEnd.Polar(0, 35)))
                    cGroup.AddFigure(_Doc.InsertBlock(_TerminaBlock, pEnd.Polar(3 * HalfPI, TerminalRadious).Polar(0, 35), 0, 1,
                                                      "0", "", c.Load.AttributesSecondIncomerTerminals, True))
                End If
            End If
        End If


        'Add overvoltage device
        If c.Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
            'Cell of overvoltage device
            Dim tempBox As New VelmeMex.Geometry.Box(MaterialsBB)
            tempBox.Expand(8)
            Dim tempLeft As Double = System.Math.Abs(tempBox.Left)
            Dim tempWidth As Double = tempBox.Width - tempLeft


            Dim tempLeft2 As Integer = VelmeMex.Math.Util.GetNextMultiple(tempLeft, Me.GridUnit)
            Dim tempWidth2 As Integer = VelmeMex.Math.Util.GetNextMultiple(tempWidth, Me.GridUnit)
            Dim p000 = pEnd.Polar(System.Math.PI, tempLeft2).Polar(HalfPI * 3, 5)
            AddMVCellCLine(cGroup, p000, tempLeft2 + tempWidth2)

            ' The previews have no preceding cell, so they add this cell's left edge here; full
            ' drawings add it to the first element in PlaceElementsHorizontaly.
            If Not addCableAndComments Then
                AddMVCellCLineForFirstItem(cGroup, p000.Polar(HalfPI, MainCircuitMaxHeight + 15))
            End If
        End If
        ' MaterialsBB covers only the material stack, not the line, cable or comment figures.
        cGroup.MaterialsBB = MaterialsBB
        cGroup.ConnectionPoint = p0
        If addCableAndComments Then
            If c.Load.LoadType = LoadTypes.Capacitor OrElse c.Load.LoadType = LoadTypes.Metering_Devices Then
                'meter or capacitor
                Dim meterBlockPoint As Double = MainCircuitMaxHeight + (TerminalRadious * 2) + CableDescrLength + CircuitBottomCircleRadius + CircuitBottomDescription
                cGroup.AddFigure(_Doc.InsertBlock(_CommentBlock, New gPoint(0, -meterBlockPoint), 0, 1, "0", "", c.GetAttributesForCommentBlock(ES.LoadDUtotalVisible, ES.LoadPowerVisible, ES.LoadcosfVisible), False))
            Else
                If Not (c.Role = Circuit.Roles.Extra AndAlso c.ContainsSPDOnBusbar) Then
                    AddCablePlusCommentsToCircuitSketch(c, pEnd, cGroup) 'main cable
                    ' Each extra aux output gets its own cable and comment stack, numbered after
                    ' the circuit, such as "<SingleLineNo>.2" and "<SingleLineNo>.3".
                    If c.Materials.Count > 0 AndAlso c.Materials.LastItem.IsStartOfAuxSubBusbar Then 'add subbusbar above last item
                        'add extra comments
                        Dim S As Integer = c.Materials.LastItem.NoOfElementsInSubBusbar - 1
                        For i As Integer = 1 To S Step 1
                            Dim D As Integer = c.Materials.LastItem.DistanceBetweenElements
                            Dim newNo = String.Format("{0}.{1}", c.SingleLineNo, i + 1)
                            AddCablePlusCommentsToCircuitSketch(c, pEnd.Polar(0, D * i), cGroup, newNo)
                        Next
                    End If
                End If
            End If
        End If
        If DebugMode Then
            cGroup.AddFigure(_Doc.CreateRectangle(True, "0", PenColors.Black, cGroup.GetBoundingBox.LowerRight.Polar(System.Math.PI, cGroup.GetBoundingBox.Width), cGroup.GetBoundingBox.Width, cGroup.GetBoundingBox.Height))
        End If

        Return cGroup
    End Function
    ''' <summary>
    ''' Dotted open polyline through the top-left, top-right, bottom-right and bottom-left corners,
    ''' so the left side is left open. Cell height is MainCircuitMaxHeight + 15.
    ''' </summary>
    Private Sub AddMVCellCLine(ByVal s As SingleLineSketch, ByVal BoxBottomLeft As gPoint, ByVal Width As Double)
        Dim cellHeight As Double = MainCircuitMaxHeight + 15
        Dim BoxBottomRight = BoxBottomLeft.Polar(0, Width)
        Dim BoxTopLeft = BoxBottomLeft.Polar(HalfPI, cellHeight)
        Dim BoxTopRight = BoxBottomRight.Polar(HalfPI, cellHeight)
        s.AddFigure(_Doc.CreatePline(True, 249, 0, "0", New gPoint() {BoxTopLeft, BoxTopRight, BoxBottomRight, BoxBottomLeft}, Polyline.ClosedFlagArgument.Open, False, Nothing, LineTypes.Dot, MVCellLineTypeScale))
    End Sub
    ''' <summary>
    ''' Draws just the left edge of a cell, downward from its top-left corner, to close the first
    ''' cell in a row.
    ''' </summary>
    Private Sub AddMVCellCLineForFirstItem(ByVal s As SingleLineSketch, ByVal BoxTopLeft As gPoint)
        Dim cellHeight As Double = MainCircuitMaxHeight + 15
        Dim BoxBottomLeft = BoxTopLeft.Polar(3 * HalfPI, cellHeight)

        s.AddFigure(_Doc.CreatePline(True, 249, 0, "0", New gPoint() {BoxTopLeft, BoxBottomLeft}, Polyline.ClosedFlagArgument.Open, False, Nothing, LineTypes.Dot, MVCellLineTypeScale))
    End Sub
    ''' <summary>
    ''' Stacks the circuit's bottom blocks below pt. With pt at y = -110 and the default sizes, the
    ''' cable starts at -112, the kWh meter point is -162 and the comment block sits at -221.
    ''' </summary>
    Private Sub AddCablePlusCommentsToCircuitSketch(ByVal c As Circuit, ByVal pt As gPoint, ByVal CircuitSketch As SingleLineSketch, Optional ByVal NewNo As String = "")

        Dim p1 As gPoint = pt.Polar(3 * HalfPI, TerminalRadious * 2)
        Dim p2 As gPoint = p1.Polar(3 * HalfPI, CableDescrLength)
        Dim p3 As gPoint = p2.Polar(3 * HalfPI, CircuitBottomCircleRadius)
        Dim pBottomEnd As gPoint = p3.Polar(3 * HalfPI, CircuitBottomDescription)

        AddCableBlock(c, p1, CircuitSketch, NewNo)
        AddCommentsBlock(c, pBottomEnd, CircuitSketch)
        AddOptionalkWhBlock(c, p2, CircuitSketch)
    End Sub
    ''' <summary>
    ''' Adds the second cable for a source on a changeover switch. p5 is the bottom of the cable
    ''' block, so the texts are centred half a cable length above it. The cable form text goes 1
    ''' unit left and the length text 1.6 units right, both rotated upright.
    ''' </summary>
    Public Sub AddExtraCableBlockToExtraSourceConnectedByChangeOverSwitch(ByVal c As Circuit, ByVal p5 As gPoint, ByVal CircuitSketch As SingleLineSketch)
        Dim attr As Dictionary(Of String, String) = New Dictionary(Of String, String)
        ' The cable number is the changeover incomer's SingleLineNo with a leading "0".
        attr.Add("NO", String.Format("0{0}", c.Pinakas.GetChangeOverIncomer.SingleLineNo))

        CircuitSketch.AddFigure((_Doc.InsertBlock(_CableSimpleBlock, p5, 0, 1, "0", "", attr, True)))

        Dim p5_ As gPoint = p5.Polar(HalfPI, CableDescrLength / 2).Polar(System.Math.PI, CableTextHeight * 0.5)
        Dim p5__ As gPoint = p5.Polar(HalfPI, CableDescrLength / 2).Polar(0, CableTextHeight * 0.8)

        Dim Test5 = Document.CreateMultilineText(True, c.Pinakas.GetChangeOverIncomer.Cable.Form, p5_, CableTextHeight, CableDescrLength, 0, 249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignMid, "CABLE")
        Test5.Rotation = HalfPI
        Test5.Update()
        CircuitSketch.AddFigure((Test5))
        Dim Test6 = Document.CreateMultilineText(True, String.Format("L = {0:N2} m", c.Pinakas.GetChangeOverIncomer.Cable.Length), p5__, CableTextHeight, CableDescrLength, 0, 249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignBot, "CABLE")
        Test6.Rotation = HalfPI
        Test6.Update()
        CircuitSketch.AddFigure((Test6))
    End Sub
    ''' <summary>
    ''' Same layout as the changeover variant, but it takes its number, form and length from the
    ''' extra incomer on the disconnector switch.
    ''' </summary>
    Public Sub AddExtraCableBlockToExtraSourceConnectedByDisconnectorSwitch(ByVal c As Circuit, ByVal p5 As gPoint, ByVal CircuitSketch As SingleLineSketch)
        Dim attr As Dictionary(Of String, String) = New Dictionary(Of String, String)
        attr.Add("NO", String.Format("0{0}", c.Pinakas.GetDisconnectorSwitchExtraIncomer.SingleLineNo))
        CircuitSketch.AddFigure((_Doc.InsertBlock(_CableSimpleBlock, p5, 0, 1, "0", "", attr, True)))

        Dim p5_ As gPoint = p5.Polar(HalfPI, CableDescrLength / 2).Polar(System.Math.PI, CableTextHeight * 0.5)
        Dim p5__ As gPoint = p5.Polar(HalfPI, CableDescrLength / 2).Polar(0, CableTextHeight * 0.8)

        Dim Test5 = Document.CreateMultilineText(True, c.Pinakas.GetDisconnectorSwitchExtraIncomer.Cable.Form, p5_, CableTextHeight, CableDescrLength, 0, 249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignMid, "CABLE")
        Test5.Rotation = HalfPI
        Test5.Update()
        CircuitSketch.AddFigure((Test5))
        Dim Test6 = Document.CreateMultilineText(True, String.Format("L = {0:N2} m", c.Pinakas.GetDisconnectorSwitchExtraIncomer.Cable.Length), p5__, CableTextHeight, CableDescrLength, 0, 249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignBot, "CABLE")
        Test6.Rotation = HalfPI
        Test6.Update()
        CircuitSketch.AddFigure((Test6))
    End Sub
    ''' <summary>
    ''' Second cable of a star-delta motor, using the motor's second-cable attributes and form text
    ''' together with the main cable length.
    ''' </summary>
    Public Sub AddExtraCableBlockToStarDelta(ByVal c As Circuit, ByVal p5 As gPoint, ByVal CircuitSketch As SingleLineSketch)

        CircuitSketch.AddFigure((_Doc.InsertBlock(_CableSimpleBlock, p5, 0, 1, "0", "", c.Cable.AttributesMotorSecondCable, True)))

        Dim p5_ As gPoint = p5.Polar(HalfPI, CableDescrLength / 2).Polar(System.Math.PI, CableTextHeight * 0.5)
        Dim p5__ As gPoint = p5.Polar(HalfPI, CableDescrLength / 2).Polar(0, CableTextHeight * 0.8)

        Dim Test5 = Document.CreateMultilineText(True, c.Cable.FormatMotorSecondCable, p5_, CableTextHeight, CableDescrLength, 0, 249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignMid, "CABLE")
        Test5.Rotation = HalfPI
        Test5.Update()
        CircuitSketch.AddFigure((Test5))
        Dim Test6 = Document.CreateMultilineText(True, String.Format("L = {0:N2} m", c.Cable.Length), p5__, CableTextHeight, CableDescrLength, 0, 249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignBot, "CABLE")
        Test6.Rotation = HalfPI
        Test6.Update()
        CircuitSketch.AddFigure((Test6))
    End Sub
    ''' <summary>
    ''' Does nothing when the cable length is 0 or less. Otherwise the cable block goes one
    ''' CableDescrLength below p3, and two rotated texts sit at mid-length, 1 unit left for the form
    ''' and 1.6 units right for the details, with CableTextHeight 2.
    ''' </summary>
    Private Sub AddCableBlock(ByVal c As Circuit, ByVal p3 As gPoint, ByVal CircuitSketch As SingleLineSketch, Optional ByVal NewNo As String = "")
        Dim p4 As gPoint = p3.Polar(3 * HalfPI, CableDescrLength)
        Dim p5_ As gPoint = p3.Polar(3 * HalfPI, CableDescrLength / 2).Polar(System.Math.PI, CableTextHeight * 0.5)
        Dim p5__ As gPoint = p3.Polar(3 * HalfPI, CableDescrLength / 2).Polar(0, CableTextHeight * 0.8)
        If c.Cable.Length > 0 Then
            _Doc.AddLayer("CABLE")
            Dim CableBlock As vdBlock = _CableSimpleBlock
            ' The plain cable block is the default; an incomer on a board with a kWh meter flag
            ' uses the variant without a circle.
            If c.Role = Circuit.Roles.Incomer AndAlso c.Pinakas.KwhMeterBlockFlag Then
                CableBlock = _CableWithoutCircleBlock
            End If
            ' Load- or source-specific cable blocks replace the default only when LoadBlockVisible
            ' is set, and a later match overrides an earlier one.
            Select Case c.Role
                Case Circuit.Roles.Feeder
                    Select Case c.Load.LoadType
                        Case LoadTypes.SubPanel
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithSwitchBoard
                            End If

                            ' A sub-panel fed through a transformer shows the transformer block in
                            ' place of the switchboard block.
                            If TypeOf c.Load.SubNode Is Transformer Then
                                If ES.LoadBlockVisible Then
                                    CableBlock = _CableBlockWithTrafo
                                End If
                            End If
                        Case LoadTypes.Motor
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithMotor
                            End If

                        Case LoadTypes.Lighting
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithLight
                            End If

                        Case LoadTypes.Sockets
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithSocket
                            End If
                    End Select

                Case Circuit.Roles.Incomer
                    If c.Pinakas.ParentNode.GetType Is GetType(Transformer) Then
                        If ES.LoadBlockVisible Then
                            CableBlock = _CableBlockWithTrafo
                        End If
                    End If
                Case Circuit.Roles.ExtraIncomer
                    If c.Load.FeedingSource IsNot Nothing Then
                        If c.Load.FeedingSource.GetType Is GetType(Generator) Then
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithGenerator
                            End If
                        ElseIf c.Load.FeedingSource.GetType Is GetType(Transformer) Then
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithTrafo
                            End If
                        ElseIf c.Load.FeedingSource.GetType Is GetType(MVGenerator) Then
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithGenerator
                            End If
                        ElseIf c.Load.FeedingSource.GetType Is GetType(UPS) Then
                            CableBlock = If(ES.LoadBlockVisible, _CableBlockWithUPS, _CableSimpleBlock)
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithUPS
                            End If
                        ElseIf c.Load.FeedingSource.GetType Is GetType(Inverter) Then
                            CableBlock = If(ES.LoadBlockVisible, _CableBlockWithUPS, _CableSimpleBlock)
                            If ES.LoadBlockVisible Then
                                CableBlock = _CableBlockWithUPS
                            End If
                        End If
                    End If
            End Select
            ' The block attributes come from the cable; the NO entry is overwritten when a number
            ' is given for an aux output.
            Dim CodihiesIsaras As Dictionary(Of String, String) = c.Cable.Attributes
            If NewNo <> "" Then
                CodihiesIsaras("NO") = NewNo
            End If
            CircuitSketch.AddFigure(_Doc.InsertBlock(CableBlock, p4, 0, 1, "0", "", CodihiesIsaras, True))
            Dim cblU = Document.CreateMultilineText(True, c.Cable.Form, p5_, CableTextHeight, CableDescrLength, 0, 249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignMid, "CABLE")
            cblU.Rotation = HalfPI
            cblU.Update()
            CircuitSketch.AddFigure(cblU)

            Dim Test6 As vdMText = _Doc.CreateMultilineText(True, GetCableDetailsString(c), p5__,
                                                  CableTextHeight, CableDescrLength, 0, 249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignBot, "CABLE")
            Test6.Rotation = HalfPI
            Test6.Update()
            CircuitSketch.AddFigure((Test6))

            ' The star-delta second cable is drawn 35 units right of the block point, and only
            ' when the cable grouping has a motor library cable.
            If c.Load.LoadType = LoadTypes.Motor AndAlso c.Load.StarterIndex = Starters.StarDelta Then
                If Not c.Cable.Grouping.libCableMotor Is Nothing Then
                    Dim p6 = p4.Polar(0, 35)
                    AddExtraCableBlockToStarDelta(c, p6, CircuitSketch)
                End If
            End If

            ' An incomer with a second source gets that source's cable 35 units to the right,
            ' matching the second line and terminal drawn in GetCircuitSketch.
            If c.Role = Circuit.Roles.Incomer Then
                If c.Pinakas.HasExtraSourceConnectedByChangeOverSwitch Then
                    Dim p6 As gPoint = p4.Polar(0, 35)
                    AddExtraCableBlockToExtraSourceConnectedByChangeOverSwitch(c, p6, CircuitSketch)
                End If

                If c.Pinakas.HasExtraSourceConnectedByDisconnectorSwitch Then
                    Dim p6 As gPoint = p4.Polar(0, 35)
                    AddExtraCableBlockToExtraSourceConnectedByDisconnectorSwitch(c, p6, CircuitSketch)
                End If
            End If


        End If

    End Sub
    ''' <summary>
    ''' otherText gets the Ib, Iz and Ir parts for every combination of their flags, or stays empty
    ''' when all three are off. Each later If below replaces productText when its flags hold, so the
    ''' fullest matching combination wins.
    ''' </summary>
    Private Function GetCableDetailsString(ByVal c As Circuit) As String
        Dim productText As String = ""
        Dim otherText As String = ""
        'primary
        If ES.IbVisible AndAlso ES.IzVisible AndAlso ES.IrVisible Then
            otherText = String.Format("Ib = {0:N1} A, Iz = {1:N1} A, Ir = {2:N1} A", c.Cable.Ib, c.Cable.Iz, c.Cable.Ir)
        ElseIf ES.IbVisible AndAlso ES.IzVisible AndAlso (Not ES.IrVisible) Then
            otherText = String.Format("Ib = {0:N1} A, Iz = {1:N1} A", c.Cable.Ib, c.Cable.Iz)
        ElseIf ES.IbVisible AndAlso (Not ES.IzVisible) AndAlso ES.IrVisible Then
            otherText = String.Format("Ib = {0:N1} A, Ir = {1:N1} A", c.Cable.Ib, c.Cable.Ir)
        ElseIf ES.IbVisible AndAlso (Not ES.IzVisible) AndAlso (Not ES.IrVisible) Then
            otherText = String.Format("Ib = {0:N1} A", c.Cable.Ib)
        ElseIf (Not ES.IbVisible) AndAlso ES.IzVisible AndAlso (ES.IrVisible) Then
            otherText = String.Format("Iz = {0:N1} A, Ir = {1:N1} A", c.Cable.Iz, c.Cable.Ir)
        ElseIf (Not ES.IbVisible) AndAlso ES.IzVisible AndAlso (Not ES.IrVisible) Then
            otherText = String.Format("Iz = {0:N1} A", c.Cable.Iz)
        ElseIf (Not ES.IbVisible) AndAlso (Not ES.IzVisible) AndAlso ES.IrVisible Then
            otherText = String.Format("Ir = {0:N1} A", c.Cable.Ir)
        End If
        'others
        If ES.CableLengthVisible Then productText = String.Format("L = {0:N2} m", c.Cable.Length)
        ' With only DU visible, the result starts with a line break, which keeps the DU on the
        ' second line of the rotated text.
        If ES.CableDUVisible Then productText = String.Format("{0}ΔUcable = {1:N2} %", vbNewLine, c.Cable.DU)
        If Not otherText = "" Then productText = String.Format("{0}{1}", vbNewLine, otherText)
        If ES.CableLengthVisible And ES.CableDUVisible Then
            productText = String.Format("L = {0:N2}m {1}ΔUcable = {2:N2} %", c.Cable.Length, vbNewLine, c.Cable.DU)
        End If
        If ES.CableLengthVisible And Not otherText = "" Then
            productText = String.Format("L = {0:N2}m {1}{2}", c.Cable.Length, vbNewLine, otherText)
        End If
        If ES.CableDUVisible And Not otherText = "" Then
            productText = String.Format("{0}ΔUcable = {1:N2} %{2}{3}", vbNewLine, c.Cable.DU, vbNewLine, otherText)
        End If
        ' With all flags on and Ib only among the currents, length 12.5, DU 0.83 and Ib 16 give "L
        ' = 12.50 m ", a break, "ΔUcable = 0.83 %", a break, and "Ib = 16.0 A".
        If ES.CableLengthVisible And ES.CableDUVisible And Not otherText = "" Then
            productText = String.Format("L = {0:N2} m {1}ΔUcable = {2:N2} %{3}{4}", c.Cable.Length, vbNewLine, c.Cable.DU, vbNewLine, otherText)
        End If
        Return productText
    End Function
    ''' <summary>
    ''' An extra incomer uses its own comment attributes. An incomer with a second source gets a
    ''' second comment block 35 units right, and the changeover source is checked before the
    ''' disconnector source.
    ''' </summary>
    Private Sub AddCommentsBlock(ByVal c As Circuit, ByVal p5 As gPoint, ByVal CircuitSketch As SingleLineSketch)
        _Doc.AddLayer("COMMENTS")
        Select Case c.Role
            Case Circuit.Roles.ExtraIncomer
                CircuitSketch.AddFigure(_Doc.InsertBlock(_CommentBlock, p5, 0, 1, "0", "", c.GetAttributesForCommentBlockForExtraIncomer, False))
            Case Circuit.Roles.Incomer
                CircuitSketch.AddFigure(_Doc.InsertBlock(_CommentBlock, p5, 0, 1, "0", "", c.GetAttributesForCommentBlock(ES.LoadDUtotalVisible, ES.LoadPowerVisible, ES.LoadcosfVisible), False))
                'If transition circuit then special block for extra Source
                If c.Pinakas.HasExtraSourceConnectedByChangeOverSwitch Then
                    CircuitSketch.AddFigure(_Doc.InsertBlock(_CommentBlock, p5.Polar(0, 35), 0, 1, "0", "", c.Pinakas.GetChangeOverIncomer.GetAttributesForCommentBlockForExtraIncomer, False))
                ElseIf c.Pinakas.HasExtraSourceConnectedByDisconnectorSwitch Then
                    CircuitSketch.AddFigure(_Doc.InsertBlock(_CommentBlock, p5.Polar(0, 35), 0, 1, "0", "", c.Pinakas.GetDisconnectorSwitchExtraIncomer.GetAttributesForCommentBlockForExtraIncomer, False))
                End If
            Case Else
                CircuitSketch.AddFigure(_Doc.InsertBlock(_CommentBlock, p5, 0, 1, "0", "", c.GetAttributesForCommentBlock(ES.LoadDUtotalVisible, ES.LoadPowerVisible, ES.LoadcosfVisible), False))

        End Select


    End Sub
    ''' <summary>
    ''' Only incomers on boards with the kWh meter flag get a meter, 2 units below p4. A
    ''' disconnector second source gets a second meter 35 units to the right.
    ''' </summary>
    Private Sub AddOptionalkWhBlock(ByVal c As Circuit, ByVal p4 As gPoint, ByVal CircuitSketch As SingleLineSketch)
        If c.Role = Circuit.Roles.Incomer AndAlso c.Pinakas.KwhMeterBlockFlag Then
            CircuitSketch.AddFigure(_Doc.InsertBlock(_kwhBlock, p4.Polar(3 * HalfPI, 2), 0, 1, "0", "", Nothing, True))
            If c.Pinakas.HasExtraSourceConnectedByDisconnectorSwitch Then
                CircuitSketch.AddFigure(_Doc.InsertBlock(_kwhBlock, p4.Polar(3 * HalfPI, 2).Polar(0, 35), 0, 1, "0", "", Nothing, True))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same geometry as a circuit sketch, built from a library feeder's materials. Feeders with an
    ''' SPD get no down line or termination.
    ''' </summary>
    Private Function GetLibFeederScketch(ByVal f As Feeder) As SingleLineSketch
        Dim fGroup As New SingleLineSketch(f)
        _Doc.AddGroup(fGroup)
        Dim p0 As New gPoint(0, 0)                              'main connection point
        Dim pEnd As New gPoint(0, -Me.MainCircuitMaxHeight)         'circuit end vertical point
        Dim p1 As New gPoint(0, 0)
        'draw lines and block terminations
        _Doc.AddLayer("ONE_LINE")
        fGroup.AddFigure(_Doc.CreateCircle(True, PenColors.ByBlock, 0, "ONE_LINE", p0, ConnectionCircleRadious, True))
        Dim materialGroups As List(Of FiguresGroup) = GetFeederMaterialsFigures(f, p0, p1)
        Dim materialsBB As VectorDraw.Geometry.Box = FiguresGroup.GetBoundingBox(materialGroups)
        fGroup.AddSubGroups(materialGroups)
        If Not f.ContainsSPD Then
            If System.Math.Abs(p1.y) < System.Math.Abs(pEnd.y) Then fGroup.AddFigure(_Doc.CreateLine(True, PenColors.ByBlock, 0, "ONE_LINE", p1, pEnd))
            ' Medium-voltage feeders end in a cable end box. Others get a terminal block whose
            ' TERMINAL attribute lists five conductors for three phases and three otherwise.
            If f.Category.VoltageCategory Is Libraries.VoltageCategories.SharedLib.MediumVoltage Then
                fGroup.AddFigure(_Doc.InsertBlock(_CableEndBoxBlock, pEnd.Polar(3 * HalfPI, TerminalRadious), 0, 1, "0", "", Nothing, True))
            Else
                Dim termina = New Dictionary(Of String, String)
                If f.Category.Phases = 3 Then
                    termina.Add("TERMINAL", "L1,L2,L3,N,PE")
                Else
                    termina.Add("TERMINAL", "L1,N,PE")
                End If
                fGroup.AddFigure(_Doc.InsertBlock(_TerminaBlock, pEnd.Polar(3 * HalfPI, TerminalRadious), 0, 1, "0", "", termina, True))
            End If
        End If
        fGroup.MaterialsBB = materialsBB
        fGroup.ConnectionPoint = p0
        Return fGroup
    End Function
    ''' <summary>
    ''' Stacks materials downward from p0. Each goes at the running point, or at its special point,
    ''' and the running point then drops by its symbol height; the final point comes back through
    ''' p1. Heights 20, 15 and 0 from y = 0 place items at 0, -20 and -35 and return -35.
    ''' </summary>
    Private Function GetMaterialCollectionFigures(ByVal Materials As IList(Of SwitchgearMaterial), ByVal p0 As gPoint, ByRef p1 As gPoint) As List(Of FiguresGroup)
        Dim result As New List(Of FiguresGroup)
        Dim p As New gPoint(p0)
        For Each m As SwitchgearMaterial In Materials
            Dim NoOfSimilar As Integer = 1
            Dim DistanceBetween As Integer = 0
            ' Only the last material in the list can repeat as an aux sub-busbar, using its
            ' element count and spacing.
            If m Is Materials.Last AndAlso m.IsStartOfAuxSubBusbar Then
                NoOfSimilar = m.NoOfElementsInSubBusbar
                DistanceBetween = m.DistanceBetweenElements
            End If

            Dim mGroup As SingleLineSketch = GetMaterialSketch(m, p, p0, NoOfSimilar, DistanceBetween)
            Dim IsPartOfIncomer As Boolean = m.ItemWithMaterials Is m.ItemWithMaterials.Pinakas.IncomerCircuit
            Dim symbolHeight = GetMaterialSymbolHeight(m.LibMaterial, IsPartOfIncomer)
            ' A busbar's last voltmeter or indicator wired at the load-side bottom gets a 10-unit
            ' drop line, and the stack advances 10 in place of its symbol height.
            If m.ItemWithMaterials.GetType Is GetType(BusBar) AndAlso m Is Materials.Last Then
                Select Case m.ApplicationField
                    Case ApplicationsField.LowVoltageMeasuringVoltage, ApplicationsField.Indication, ApplicationsField.IndicationLampPlusMCB
                        If m.VoltmeterConnection = VoltmeterConnections.LoadSideBottom Then
                            mGroup.AddFigure(_Doc.CreateLine(True, 249, 0, "0", p, p.Polar(3 * HalfPI, 10)))
                            symbolHeight = 10
                        End If
                End Select
            End If

            result.Add(mGroup)
            p = p.Polar(3 * HalfPI, symbolHeight)
        Next
        p1 = p
        Return result
    End Function
    ''' <summary>
    ''' Library counterpart of GetMaterialCollectionFigures. ContainsSPD is passed for both the SPD
    ''' flag and the CT flag.
    ''' </summary>
    Private Function GetFeederMaterialsFigures(ByVal f As Feeder, ByVal p0 As gPoint, ByRef p1 As gPoint) As List(Of FiguresGroup)
        Dim result As New List(Of FiguresGroup)
        Dim p As New gPoint(p0)
        For Each m As Libraries.Material In f.GetMaterials
            Dim isIncoming As Boolean = (f.Category.Type = Libraries.FeederCategory.Types.Incomers)
            Dim mGroup As SingleLineSketch = GetMaterialSketch(m, p, p0, isIncoming, f.ContainsSPD, f.ContainsSPD)
            p = p.Polar(3 * HalfPI, GetMaterialSymbolHeight(m, isIncoming))
            result.Add(mGroup)
        Next
        p1 = p
        Return result
    End Function
    ''' <summary>
    ''' Loads the material's IEC single-line block, or the missing-material block when loading gives
    ''' Nothing. The group is registered before the insert and is returned empty if neither block
    ''' exists.
    ''' </summary>
    Private Function GetMaterialSketch(ByVal m As Libraries.Material, ByVal pt As gPoint, ByVal p0 As gPoint, ByVal IsPartOfIncomer As Boolean, ByVal TogetherWithSPD As Boolean, ByVal TogetherWithCT As Boolean) As SingleLineSketch
        Dim blockName As vdBlock = _Doc.LoadBlock(BlockFullPath(m.SingleLineBlock_IEC), "")
        If blockName Is Nothing Then
            blockName = _MissingMaterialBlock
        End If
        Dim mGroup As New SingleLineSketch(m)
        _Doc.AddGroup(mGroup)
        If blockName Is Nothing Then Return mGroup

        Dim insertionPoint As gPoint = GetSpecialMaterialInsertionPoint(m, pt, p0, IsPartOfIncomer, TogetherWithSPD, TogetherWithCT, CircuitContainsLampAndVmeter:=False, isIndicationLampofSubbusbar:=False)
        ' Empty placeholders for the symbol attributes, so every text attribute of the block
        ' receives a value.
        Dim att = New Dictionary(Of String, String)
        att.Add("ITEM_NO", "")
        att.Add("VALUE", "")
        att.Add("RATIO", "")
        att.Add("THERMAL", "")
        att.Add("SETTING", "")
        att.Add("ATTRIBUTE3", "")
        If m.ApplicationField = ApplicationsField.ResidualCurrentProtection Or
           m.ApplicationField = ApplicationsField.ResidualCurrentProtection Then
            att.Add("RC_Type", "")
            att.Add("RC_IDn", "")
        End If

        Dim mIns As VectorDraw.Professional.vdFigures.vdInsert = _Doc.InsertBlock(blockName, insertionPoint, 0, 1, "0", "", att, False)
        mGroup.AddFigure(mIns)
        ' The pen is switched off ByBlock and ByLayer to foreground, so the symbol uses the
        ' foreground colour whatever the layer or block colour.
        mIns.PenColor.ByBlock = False
        mIns.PenColor.ByLayer = False
        mIns.PenColor.IsForGround = True
        mIns.Update()
        mGroup.MaterialsBB = mIns.BoundingBox
        mGroup.ConnectionPoint = insertionPoint

        Return mGroup
    End Function
    ''' <summary>
    ''' Places a switchgear material's insert at its special or stack point. With NoOfSimilar of 2
    ''' or more, copies go to the right at i times DistanceBetween, each with a dot on the previous
    ''' copy's position, and a line joins the first copy to the last.
    ''' </summary>
    Private Function GetMaterialSketch(ByVal m As SwitchgearMaterial, ByVal pt As gPoint, ByVal p0 As gPoint, Optional NoOfSimilar As Integer = 1, Optional ByVal DistanceBetween As Integer = 10) As SingleLineSketch
        Dim IsPartOfIncomer As Boolean = m.ItemWithMaterials Is m.ItemWithMaterials.Pinakas.IncomerCircuit
        Dim mGroup As New SingleLineSketch(m)
        _Doc.AddGroup(mGroup)
        Dim TogetherWithLamp As Boolean = m.ItemWithMaterials.ContainsBothLampAndVmeterOnBusbar
        Dim insertionPoint As gPoint = GetSpecialMaterialInsertionPoint(m.LibMaterial, pt, p0, IsPartOfIncomer, m.ItemWithMaterials.ContainsSPDOnBusbar, m.ItemWithMaterials.ContainsCTOnBusbar, m.ItemWithMaterials.ContainsBothLampAndVmeterOnBusbar, m.ItemWithMaterials.GetType Is GetType(BusBar))
        Dim mIns As VectorDraw.Professional.vdFigures.vdInsert = GetSwitchgearMaterialvdInsert(mGroup, insertionPoint)


        If NoOfSimilar >= 2 Then 'add Similar elements and busbar line
            Dim q As gPoint = insertionPoint
            For i As Integer = 1 To NoOfSimilar - 1 Step 1
                q = insertionPoint.Polar(0, i * DistanceBetween)
                ' With three items of spacing 20, the copies at 20 and 40 are numbered
                ' "<Attribute1>.2" and "<Attribute1>.3", dots go at 0 and 20, and the line runs
                ' from 0 to 40.
                Dim newNo = String.Format("{0}.{1}", m.Attribute1, i + 1)
                GetSwitchgearMaterialvdInsert(mGroup, q, newNo)
                Const radOfDonut As Single = 1
                mGroup.AddFigure((_Doc.CreateCircle(True, PenColors.ByBlock, 0, "ONE_LINE", q.Polar(System.Math.PI, DistanceBetween), radOfDonut, True)))
            Next
            mGroup.AddFigure(_Doc.CreateLine(True, PenColors.ByBlock, 0, "ONE_LINE", insertionPoint, q))
        End If
        ' MCCB and ACB overcurrent devices get a settings block showing I1, I2, I3, t1 and t2 when
        ' the setting is on. It is placed at the stack point pt, not at the adjusted insertion
        ' point.
        If ShowMCCBSetings AndAlso m.ApplicationField = ApplicationsField.OverCurrentProtection AndAlso
            (m.ProtectiveDevice = ProtectiveDeviceTypes.MCCB Or m.ProtectiveDevice = ProtectiveDeviceTypes.ACB) Then
            Dim hh As MCCBSettings = m.Settings
            Dim TripB As vdBlock = _Doc.LoadBlock(BlockFullPath(hh.SinglelineSettingsBlock), "")

            Dim Att As Dictionary(Of String, String) = New Dictionary(Of String, String)
            Att.Add("I1", String.Format("I1={0:N0}A", hh.I1))
            Att.Add("I2", String.Format("I2={0:N0}A", hh.I2))
            Att.Add("I3", String.Format("I3={0:N0}A", hh.I3))
            Att.Add("t1", String.Format("t1={0:N2}s", hh.t1))
            Att.Add("t2", String.Format("t2={0:N2}s", hh.t2))

            mGroup.AddFigure(_Doc.InsertBlock(TripB, pt, 0, 1, "0", "", Att, True))
        End If

        mGroup.MaterialsBB = mIns.BoundingBox
        mGroup.ConnectionPoint = insertionPoint
        Return mGroup
    End Function
    ''' <summary>
    ''' Chooses the main block for a switchgear material. Without accessories it uses the material's
    ''' own block or the missing-material block. With accessories, the MCB and MCCB builders add
    ''' accessory figures themselves, and for any other application field mBlock stays Nothing.
    ''' </summary>
    Private Function GetSwitchgearMaterialvdInsert(ByVal sketch As SingleLineSketch, ByVal InsPoint As gPoint, Optional ByVal NewItemNo As String = "") As VectorDraw.Professional.vdFigures.vdInsert
        Dim mat As SwitchgearMaterial = CType(sketch.Element, SwitchgearMaterial)
        Dim mBlock As VectorDraw.Professional.vdPrimaries.vdBlock = Nothing
        If mat.Accessories.Count = 0 Then 'no accessories
            mBlock = _Doc.LoadBlock(mat.BlockFullPath, "")
            If mBlock Is Nothing Then
                mBlock = _MissingMaterialBlock
            End If
        Else
            Select Case mat.ApplicationField
                Case Libraries.Material.ApplicationsField.OverCurrentProtection
                    Select Case mat.LibMaterial.ProtectiveDevice
                        Case Libraries.Material.ProtectiveDeviceTypes.MCB
                            mBlock = Me.GetMCBvdBlockWithAccessories(sketch, InsPoint)
                        Case Libraries.Material.ProtectiveDeviceTypes.MCCB, Libraries.Material.ProtectiveDeviceTypes.ACB
                            mBlock = Me.GetMCCBvdBlockWithAccessories(sketch, InsPoint)
                    End Select
            End Select
        End If
        Dim att As Dictionary(Of String, String) = mat.Attributes
        ' A copy number replaces the ITEM_NO attribute.
        If NewItemNo <> "" Then
            att("ITEM_NO") = NewItemNo
        End If
        Dim mIns As VectorDraw.Professional.vdFigures.vdInsert = _Doc.InsertBlock(mBlock, InsPoint, 0, 1, "0", "", att, False)
        sketch.AddFigure(mIns)
        ' Every figure in the sketch is recoloured to foreground each time this runs, so figures
        ' added earlier are updated again.
        For Each fig In sketch.GetFigures
            fig.PenColor.ByBlock = False
            fig.PenColor.ByLayer = False
            fig.PenColor.IsForGround = True
            fig.Update()
        Next
        Return mIns
    End Function
    ''' <summary>
    ''' Accessory anchor points are offsets added to the insertion point. NoMotorOp ends True only
    ''' when every accessory is a residual current block or an undervoltage release; in that case a
    ''' pole-specific MCB plus mechanism block is inserted directly, and mBlock is returned as
    ''' Nothing.
    ''' </summary>
    Private Function GetMCBvdBlockWithAccessories(ByVal sketch As SingleLineSketch, ByVal InsPoint As gPoint) As VectorDraw.Professional.vdPrimaries.vdBlock
        Dim mBlock As VectorDraw.Professional.vdPrimaries.vdBlock = Nothing
        Dim mat As SwitchgearMaterial = CType(sketch.Element, SwitchgearMaterial)
        Dim P_O As gPoint = New gPoint(-10, -15)
        Dim P_S As gPoint = New gPoint(-1, -15)
        Dim P_A As gPoint = New gPoint(15, -15)
        Dim P_L As gPoint = New gPoint(25, -15)
        Dim P_sht As gPoint = New gPoint(-7.5, -26)
        Dim P_MCCB As gPoint = New gPoint(0, 0)
        Dim P_uvr As gPoint = New gPoint(-7.5, -15)
        Dim P_Rcd As gPoint = New gPoint(-7.5, -6.5)

        P_O = P_O + InsPoint
        P_S = P_S + InsPoint
        P_A = P_A + InsPoint
        P_L = P_L + InsPoint
        P_sht = P_sht + InsPoint
        P_MCCB = P_MCCB + InsPoint
        P_uvr = P_uvr + InsPoint
        P_Rcd = P_Rcd + InsPoint

        Dim NoMotorOp As Boolean = True
        Dim NoRcd As Boolean = False

        For Each acc As SwitchgearAccessory In mat.Accessories
            Select Case acc.libMaterial.AccessoryType
                Case Libraries.Material.AccessoriesType.ResidualCurrentBlock, Libraries.Material.AccessoriesType.UnderVoltageRelease
                Case Else
                    NoMotorOp = False
            End Select
        Next

        Dim Mi2 As VectorDraw.Professional.vdFigures.vdInsert
        If NoMotorOp = False Then
            mBlock = _Doc.LoadBlock(mat.BlockFullPath, "")
            If mBlock Is Nothing Then
                mBlock = _MissingMaterialBlock
            End If
        Else
            ' Only pole counts 1 to 4 insert a mechanism block; 1 and 3 poles use the neutral
            ' variant when SwitchableNeutral is set.
            Select Case mat.Poles
                Case 1
                    If mat.SwitchableNeutral Then
                        Mi2 = _Doc.InsertBlock(mat.MCB_1PN_PLUS_MECHANISM_FullPath, InsPoint, "0", 0, 1, "", "", Nothing, True)
                        sketch.AddFigure(Mi2)
                    Else
                        Mi2 = _Doc.InsertBlock(mat.MCB_1P_PLUS_MECHANISM_FullPath, InsPoint, "0", 0, 1, "", "", Nothing, True)
                        sketch.AddFigure(Mi2)
                    End If
                Case 2
                    Mi2 = _Doc.InsertBlock(mat.MCB_2P_PLUS_MECHANISM_FullPath, InsPoint, "0", 0, 1, "", "", Nothing, True)
                    sketch.AddFigure(Mi2)
                Case 3
                    If mat.SwitchableNeutral Then
                        Mi2 = _Doc.InsertBlock(mat.MCB_3PN_PLUS_MECHANISM_FullPath, InsPoint, "0", 0, 1, "", "", Nothing, True)
                        sketch.AddFigure(Mi2)
                    Else
                        Mi2 = _Doc.InsertBlock(mat.MCB_3P_PLUS_MECHANISM_FullPath, InsPoint, "0", 0, 1, "", "", Nothing, True)
                        sketch.AddFigure(Mi2)
                    End If
                Case 4
                    Mi2 = _Doc.InsertBlock(mat.MCB_4P_PLUS_MECHANISM_FullPath, InsPoint, "0", 0, 1, "", "", Nothing, True)
                    sketch.AddFigure(Mi2)
            End Select
        End If

        ' Each accessory's block goes at its anchor, with dashed HIDDEN links for alarm,
        ' auxiliary, residual current and undervoltage accessories.
        For Each acc As SwitchgearAccessory In mat.Accessories
            Select Case acc.libMaterial.AccessoryType
                Case Libraries.Material.AccessoriesType.AlarmSwitch
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_ALARM_SWITCH_FullPath, P_L, "0", 0, 1, "", "", Nothing, True)
                    sketch.AddFigure(Mi2)
                    Dim Aux_hidden As vdPolyline = _Doc.CreatePline(True, 249, 0, "0", New gPoint() {P_S, P_L}, Polyline.ClosedFlagArgument.Open)
                    Aux_hidden.LineType = _Doc.vdDoc.LineTypes.FindName("HIDDEN")
                    Aux_hidden.LineTypeScale = 5
                    sketch.AddFigure(Aux_hidden)
                Case Libraries.Material.AccessoriesType.AuxiliarySwitch
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_AUX_SWITCH_FullPath, P_A, "0", 0, 1, "", "", Nothing, True)
                    sketch.AddFigure(Mi2)
                    Dim Aux_hidden As vdPolyline = _Doc.CreatePline(True, 249, 0, "0", New gPoint() {P_S, P_A}, Polyline.ClosedFlagArgument.Open)
                    Aux_hidden.LineType = _Doc.vdDoc.LineTypes.FindName("HIDDEN")
                    Aux_hidden.LineTypeScale = 5
                    sketch.AddFigure(Aux_hidden)
                Case Libraries.Material.AccessoriesType.MotorOperator
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_MOTOR_OPERATOR_FullPath, P_O, "0", 0, 1, "", "", Nothing, True)
                    sketch.AddFigure(Mi2)
                    NoRcd = True
                Case Libraries.Material.AccessoriesType.ResidualCurrentBlock
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_RCD_FullPath, P_sht, "0", 0, 1, "", "", Nothing, True)
                    sketch.AddFigure(Mi2)

                    Dim Shunt2 As vdPolyline = _Doc.CreatePline(True, 249, 0, "0", New gPoint() {P_uvr, P_sht}, Polyline.ClosedFlagArgument.Open)
                    Shunt2.LineType = _Doc.vdDoc.LineTypes.FindName("HIDDEN")
                    Shunt2.LineTypeScale = 5
                    sketch.AddFigure(Shunt2)
                Case Libraries.Material.AccessoriesType.ShuntTripRelease
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_SHUNT_FullPath, P_sht, "0", 0, 1, "", "", Nothing, True)
                    sketch.AddFigure(Mi2)
                Case Libraries.Material.AccessoriesType.UnderVoltageRelease
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_UNDERVOLTAGE_FullPath, P_Rcd, "0", 0, 1, "", "", Nothing, True)
                    sketch.AddFigure(Mi2)

                    Dim Shunt As vdPolyline = _Doc.CreatePline(True, 249, 0, "0", New gPoint() {P_uvr, P_Rcd}, Polyline.ClosedFlagArgument.Open)
                    Shunt.LineType = _Doc.vdDoc.LineTypes.FindName("HIDDEN")
                    Shunt.LineTypeScale = 5
                    sketch.AddFigure(Shunt)
            End Select
        Next
        ' A manual operator block is added unless a motor operator was found.
        If NoRcd = False Then
            Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_MANUAL_OPERATOR_FullPath, P_O, "0", 0, 1, "", "", Nothing, True)
            sketch.AddFigure(Mi2)

        End If

        Return mBlock
    End Function

    ''' <summary>
    ''' Auxiliary switches and shunt trips call for a plug-in MCCB block, 3-pole for three poles and
    ''' 4-pole for any other count, and mBlock then stays Nothing. Otherwise the material's own
    ''' block or the missing-material block is returned.
    ''' </summary>
    Private Function GetMCCBvdBlockWithAccessories(ByVal sketch As SingleLineSketch, ByVal InsPoint As gPoint) As VectorDraw.Professional.vdPrimaries.vdBlock
        Dim mBlock As VectorDraw.Professional.vdPrimaries.vdBlock = Nothing
        Dim mat As SwitchgearMaterial = CType(sketch.Element, SwitchgearMaterial)
        Dim P_O As gPoint = New gPoint(-13, -15)
        Dim P_S As gPoint = New gPoint(-1, -15)
        Dim P_A As gPoint = New gPoint(15, -15)
        Dim P_L As gPoint = New gPoint(25, -15)
        Dim P_sht As gPoint = New gPoint(-8.5, -25)
        Dim P_MCCB As gPoint = New gPoint(0, 0)
        Dim P_uvr As gPoint = New gPoint(-8.5, -13)
        Dim P_Rcd As gPoint = New gPoint(-8.5, -6.5)

        P_O = P_O + InsPoint
        P_S = P_S + InsPoint
        P_A = P_A + InsPoint
        P_L = P_L + InsPoint
        P_sht = P_sht + InsPoint
        P_MCCB = P_MCCB + InsPoint
        P_uvr = P_uvr + InsPoint
        P_Rcd = P_Rcd + InsPoint

        Dim pluginMech As Boolean = False
        Dim NoMotorOp As Boolean = False

        For Each acc As SwitchgearAccessory In mat.Accessories
            Select Case acc.libMaterial.AccessoryType
                Case Libraries.Material.AccessoriesType.AuxiliarySwitch, Libraries.Material.AccessoriesType.ShuntTripRelease
                    pluginMech = True
                Case Libraries.Material.AccessoriesType.ResidualCurrentBlock, Libraries.Material.AccessoriesType.UnderVoltageRelease
                    NoMotorOp = True
            End Select
        Next

        If pluginMech Then 'plugin MCCB
            If mat.Poles = 3 Then
                Dim Mi3 As VectorDraw.Professional.vdFigures.vdInsert = _Doc.InsertBlock(mat.MCCB_PLUGIN_3P_FullPath, InsPoint, "0", 0, 1, "", "", Nothing, True)
                sketch.AddFigure(Mi3)
            Else
                Dim Mi4 As VectorDraw.Professional.vdFigures.vdInsert = _Doc.InsertBlock(mat.MCCB_PLUGIN_4P_FullPath, InsPoint, "0", 0, 1, "", "", Nothing, True)
                sketch.AddFigure(Mi4)
            End If
        Else
            mBlock = _Doc.LoadBlock(mat.BlockFullPath, "")
            If mBlock Is Nothing Then
                mBlock = _MissingMaterialBlock
            End If
        End If
        Dim Mi2 As VectorDraw.Professional.vdFigures.vdInsert
        ' The accessory blocks go at the MCCB anchor offsets, with dashed HIDDEN links only for
        ' alarm, auxiliary and undervoltage accessories.
        For Each acc As SwitchgearAccessory In mat.Accessories
            Select Case acc.libMaterial.AccessoryType
                Case Libraries.Material.AccessoriesType.AlarmSwitch
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_ALARM_SWITCH_FullPath, P_L)
                    sketch.AddFigure(Mi2)
                    Dim Aux_hidden As VectorDraw.Professional.vdFigures.vdPolyline = _Doc.CreatePline(True, 249, 0, "0", New gPoint() {P_S, P_L}, Polyline.ClosedFlagArgument.Open)
                    Aux_hidden.LineType = _Doc.vdDoc.LineTypes.FindName("HIDDEN")
                    Aux_hidden.LineTypeScale = 5
                    sketch.AddFigure(Aux_hidden)
                Case Libraries.Material.AccessoriesType.AuxiliarySwitch
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_AUX_SWITCH_FullPath, P_A)
                    sketch.AddFigure(Mi2)
                    Dim Aux_hidden As VectorDraw.Professional.vdFigures.vdPolyline = _Doc.CreatePline(True, 249, 0, "0", New gPoint() {P_S, P_A}, Polyline.ClosedFlagArgument.Open)
                    Aux_hidden.LineType = _Doc.vdDoc.LineTypes.FindName("HIDDEN")
                    Aux_hidden.LineTypeScale = 5
                    sketch.AddFigure(Aux_hidden)
                Case Libraries.Material.AccessoriesType.MotorOperator
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_MOTOR_OPERATOR_FullPath, P_O)
                    sketch.AddFigure(Mi2)
                Case Libraries.Material.AccessoriesType.ResidualCurrentBlock
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_RCD_FullPath, P_sht)
                    sketch.AddFigure(Mi2)
                Case Libraries.Material.AccessoriesType.ShuntTripRelease
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_SHUNT_FullPath, P_sht)
                    sketch.AddFigure(Mi2)
                Case Libraries.Material.AccessoriesType.UnderVoltageRelease
                    Mi2 = _Doc.InsertBlock(mat.MCCB_ACCESSORY_UNDERVOLTAGE_FullPath, P_Rcd)
                    sketch.AddFigure(Mi2)
                    Dim Shunt As VectorDraw.Professional.vdFigures.vdPolyline = _Doc.CreatePline(True, 249, 0, "0", New gPoint() {P_uvr, P_Rcd}, Polyline.ClosedFlagArgument.Open)
                    Shunt.LineType = _Doc.vdDoc.LineTypes.FindName("HIDDEN")
                    Shunt.LineTypeScale = 5
                    sketch.AddFigure(Shunt)
            End Select
        Next
        Return mBlock
    End Function
    ''' <summary>
    ''' Returns the stack point pt unless the material's application field needs a fixed position.
    ''' These fixed-position devices mostly have zero symbol height, so they do not push the rest of
    ''' the stack down.
    ''' </summary>
    Private Function GetSpecialMaterialInsertionPoint(ByVal m As Libraries.Material, ByVal pt As gPoint, ByVal p0 As gPoint, ByVal IsPartOfIncomer As Boolean, ByVal TogetherWithSPD As Boolean, ByVal TogetherWithCT As Boolean, ByVal CircuitContainsLampAndVmeter As Boolean, ByVal isIndicationLampofSubbusbar As Boolean) As gPoint
        Dim p1 As New gPoint(pt)
        Select Case m.ApplicationField
            Case ApplicationsField.MediumVoltageOverVoltageProtection
                ' The overvoltage device is set at absolute depth 95 with the default height. With
                ' p0 at y = -20, it is placed 75 below p0, at y = -95.
                p1 = p0.Polar(3 * HalfPI, MainCircuitMaxHeight - 15 - System.Math.Abs(p0.y))
            ' Busbar current transformers sit beside the circuit, 35 units right of p0, or 60 when
            ' an SPD takes the first side slot.
            Case ApplicationsField.MeasuringCurrentOnBusbar
                If TogetherWithSPD Then
                    p1 = p0.Polar(0, 60)
                Else
                    p1 = p0.Polar(0, 35)
                End If
            Case ApplicationsField.LowVoltageMeasuringVoltage, ApplicationsField.Indication, ApplicationsField.IndicationLampPlusMCB
                Dim p2 As gPoint
                Select Case m.VoltmeterConnection
                    Case VoltmeterConnections.LoadSideBottom
                        ' Load-side voltmeters and lamps go to y = -100 with the default height,
                        ' or -90 for automatic transfer switching. A sub-busbar indication lamp
                        ' goes 5 below its stack point instead.
                        p2 = p0.Polar(3 * HalfPI, MainCircuitMaxHeight - 10 - System.Math.Abs(p0.y))
                        If m.SecondaryApplicationField = ApplicationsFieldSecond.Automatic_Transfer_Switching Then
                            p2 = p0.Polar(3 * HalfPI, MainCircuitMaxHeight - 20 - System.Math.Abs(p0.y))
                        End If
                        If isIndicationLampofSubbusbar Then
                            p2 = pt.Polar(3 * HalfPI, 5.0)
                        End If
                    Case VoltmeterConnections.BusbarSide
                        ' Busbar-side devices take the next free side slot: 35 with no SPD or CT,
                        ' 60 after either one, and 85 after both.
                        If TogetherWithSPD And TogetherWithCT = False Then
                            p2 = p0.Polar(0, 60)
                        ElseIf TogetherWithSPD And TogetherWithCT Then
                            p2 = p0.Polar(0, 85)
                        ElseIf TogetherWithSPD = False And TogetherWithCT Then
                            p2 = p0.Polar(0, 60)
                        Else
                            p2 = p0.Polar(0, 35)
                        End If
                        ' When a lamp and a voltmeter are both present, the lamp moves a further
                        ' 25 right so it does not overlap the voltmeter.
                        If CircuitContainsLampAndVmeter Then
                            Select Case m.ApplicationField
                                Case ApplicationsField.LowVoltageMeasuringVoltage
                                Case ApplicationsField.Indication, ApplicationsField.IndicationLampPlusMCB
                                    p2 = p2.Polar(0, 25)
                            End Select
                        End If
                    Case Else
                        p2 = New gPoint(pt)
                End Select
                p1 = New gPoint(p2)
            Case ApplicationsField.LowVoltageSurgeProtectionDevice
                Select Case m.VoltmeterConnection
                    Case VoltmeterConnections.LoadSideBottom
                        ' A load-side SPD on the incomer sits 30 units right of p0.
                        If IsPartOfIncomer Then
                            p1 = p0.Polar(0, 30)
                        End If
                End Select

        End Select

        Return p1
    End Function
    ''' <summary>
    ''' Finds the first changeover switch material and returns the point one symbol height below its
    ''' connection point and 35 units right, where the second incomer's stack starts. Returns
    ''' Nothing if there is no such switch.
    ''' </summary>
    Private Function GetSecondIncomerTopCableConnection(ByVal Materials As List(Of FiguresGroup)) As gPoint
        For Each m As SingleLineSketch In Materials
            Dim sm As SwitchgearMaterial = TryCast(m.Element, SwitchgearMaterial)
            If sm Is Nothing Then Continue For
            If sm.LibMaterial.ApplicationField = ApplicationsField.ChangeOverSwitching Then
                Return m.ConnectionPoint.Polar(3 * HalfPI, GetMaterialSymbolHeight(sm.LibMaterial, True)).Polar(0, 35)
            End If
        Next
        Return Nothing
    End Function
    Private Function GetMaterialSymbolHeight(ByVal m As Libraries.Material, ByVal IsPartOfIncomer As Boolean) As Double
        ' Materials whose name contains "ups", in any case, take a fixed height of 48.5.
        If m.Name.ToLowerInvariant.Contains("ups") Then
            Return 48.5
        End If
        If m.SinglelineSymbol Is Nothing Then Return 0
        ' Side-mounted and bottom-mounted devices take zero height so the stack does not advance.
        ' Every other material advances by its symbol block's height.
        Select Case m.ApplicationField
            Case ApplicationsField.MeasuringCurrentOnBusbar
                Return 0
            Case ApplicationsField.LowVoltageMeasuringVoltage, ApplicationsField.Indication, ApplicationsField.IndicationLampPlusMCB
                Select Case m.VoltmeterConnection
                    Case VoltmeterConnections.LoadSideBottom, VoltmeterConnections.None
                        Return 0
                End Select
            Case ApplicationsField.LowVoltageSurgeProtectionDevice
                Select Case m.VoltmeterConnection
                    Case VoltmeterConnections.LoadSideBottom
                        If IsPartOfIncomer Then
                            Return 0
                        End If
                End Select

        End Select
        Return m.SinglelineSymbol.BlockY
    End Function
    ''' <summary>
    ''' Fills pages greedily in element order, opening a new page when the running width plus the
    ''' next element's width would go past PageUsableWidth. With widths 120, 120 and 100, the first
    ''' page holds 240 and the third element starts page 2.
    ''' </summary>
    Private Function ShareCircuitsToPages(ByVal BusElements As IList(Of BusbarElement)) As Dictionary(Of Integer, TSystem.Tuple(Of IList(Of BusbarElement), Image))
        Dim result As New Dictionary(Of Integer, TSystem.Tuple(Of IList(Of BusbarElement), Image))
        Dim list As New List(Of BusbarElement)
        Dim PageIndex As Integer = 1
        Dim LengthOfCurrentPage As Double = 0
        For Each c As BusbarElement In BusElements
            Dim busbar As BusBar = TryCast(c, BusBar)
            If Not ShowEmptySubBusbars AndAlso busbar IsNot Nothing AndAlso Not busbar.IsCoupler AndAlso busbar.BusBarElements.Count = 0 Then Continue For
            Dim c_width = _Doc.GetGroup(c).GetBoundingBox(True).Width
            'special case for an element at the start of subbusbar
            Dim Circuit As Circuit = TryCast(c, Circuit)
            ' A circuit that starts a sub-busbar counts as zero width, because its busbar's width
            ' already covers it.
            If (Circuit IsNot Nothing) AndAlso Circuit.IsStartOfSubBusBar Then
                c_width = 0
            ElseIf busbar IsNot Nothing AndAlso Not busbar.IsCoupler Then
                c_width = _Doc.GetGroup(c).GetBoundingBox(False).Width
                If busbar.BusBarElements.Count > 0 Then c_width = System.Math.Max(c_width, _Doc.GetGroup(busbar.BusBarElements.FirstItem).GetBoundingBox(True).Width)
            ElseIf busbar IsNot Nothing AndAlso busbar.IsCoupler Then
                c_width = _Doc.GetGroup(c).GetBoundingBox(False).Width + CouplerSpaceAfter
            End If
            'end of special case
            If LengthOfCurrentPage + c_width > PageUsableWidth Then 'add page and empty list            
                result.Add(PageIndex, New TSystem.Tuple(Of IList(Of BusbarElement), Image)(list, Nothing))
                list = New List(Of BusbarElement)
                LengthOfCurrentPage = 0
                PageIndex += 1
            End If
            list.Add(c)
            LengthOfCurrentPage += c_width
        Next
        ' The last partly filled page is added only if it holds elements. Keys run 1, 2, 3 and so
        ' on with no gaps.
        If list.Count > 0 Then result.Add(PageIndex, New TSystem.Tuple(Of IList(Of BusbarElement), Image)(list, Nothing))
        Return result
    End Function
    ''' <summary>
    ''' Does nothing outside SplitInForms. The form block is loaded on first use, and the file
    ''' chosen depends on the application id.
    ''' </summary>
    Private Sub InsertForm(ByVal pageNr As Integer, ByVal project As ElectricalProject)
        If Not FormatMode = FormatModes.SplitInForms Then Exit Sub
        If _FormBlock Is Nothing Then
            If Application.Current.Id = 20 Then
                _FormBlock = _Doc.LoadBlock(Application.Current.Folders.StartupPath("drawingforms", "a3_landscape_inst.dwg"), "")
            Else
                _FormBlock = _Doc.LoadBlock(Application.Current.Folders.StartupPath("drawingforms", "A3_landscape_electrical.dwg"), "")
            End If

        End If

        ' For application id 20, the form is filled with the electrician's and owner's details,
        ' and the title shows the board name with "page/total".
        If Application.Current.Id = 20 Then
            Dim attributes As New Dictionary(Of String, String)
            attributes.Add("ELECTRICIAN_NAME", project.Electrician.Name)
            attributes.Add("LICENSE", project.Electrician.License)
            attributes.Add("PPC_NO", project.YDE.PPCNo)
            attributes.Add("OWNER_NAME", project.YDE.OwnerName)
            attributes.Add("USER_NAME", project.YDE.UserName)
            attributes.Add("CITY", project.YDE.Municipality)
            attributes.Add("AREA", project.YDE.Location)
            attributes.Add("ADDRESS", String.Concat(project.YDE.Street, " ", project.YDE.ApartmentNumber))
            attributes.Add("TITLE", String.Format("{0} {1}/{2}", _Pinakas.Name, pageNr, _Pages.Count))

            Dim Ins As VectorDraw.Professional.vdFigures.vdInsert = Document.InsertBlock(_FormBlock, FormInsertionPoint.TogPoint, 0, 1, "0", "", attributes, True)
        Else
            ' Otherwise the standard form attributes are used with a SHEET value of "page/total".
            ' The insert goes on a "Form" layer, which is created with a foreground pen if it does
            ' not exist.
            Dim attributes As Dictionary(Of String, String) = GetFormAttributes(_Pinakas, project)


            attributes.Add("SHEET", String.Format("{0}/{1}", pageNr, _Pages.Count))

            If Not _FormBlock Is Nothing Then
                Dim Ins As VectorDraw.Professional.vdFigures.vdInsert = Document.InsertBlock(_FormBlock, FormInsertionPoint.TogPoint, 0, 1, "0", "", attributes, True)
                Const FormLayerName As String = "Form"
                Dim FormLayer As vdLayer = Document.vdDoc.Layers.FindName(FormLayerName)
                If FormLayer Is Nothing Then
                    FormLayer = Document.vdDoc.Layers.Add(FormLayerName)
                    FormLayer.PenColor.IsForGround = True
                End If

                Ins.Layer = FormLayer
                ' A logo is fitted into the box between the LOGO_BOTTOM_LEFT and LOGO_TOP_RIGHT
                ' attribute definitions found in the exploded form insert.
                If project.ReportSettings.Logo IsNot Nothing Then
                    'check if the insertion has a logo border first
                    Dim list As vdEntities = Ins.Explode
                    Dim logoBottomLeft As VelmeMex.Geometry.Point = vdUtil.Figures.GetAttributeDefPoint(list, "LOGO_BOTTOM_LEFT")
                    Dim logoTopRight As VelmeMex.Geometry.Point = vdUtil.Figures.GetAttributeDefPoint(list, "LOGO_TOP_RIGHT")
                    Dim Logobox As New VelmeMex.Geometry.Box(logoBottomLeft, logoTopRight)
                    Document.AddImage(project.ReportSettings.Logo, Logobox)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fills a legend page form using the first sub-board of the project's PPC node for the project
    ''' fields. The panel fields and drawing number are blanked and the title is replaced.
    ''' </summary>
    Private Sub InsertLegendForm(ByVal Title As String, ByVal PageNo As Integer, ByVal TotalPages As Integer, ByVal p As ElectricalProject)
        If _FormBlock Is Nothing Then
            _FormBlock = _Doc.LoadBlock(Application.Current.Folders.StartupPath("drawingforms", "A3_landscape_electrical.dwg"), "")
        End If

        Dim attributes As Dictionary(Of String, String) = GetFormAttributes(p.PPCNode.GetSubPinakesRecursive()(0), p)
        attributes.Add("SHEET", String.Format("{0}/{1}", PageNo, TotalPages))
        'General
        attributes("DRAWING_NO") = ""
        attributes("PANEL_CODE") = ""
        attributes("LABEL_PANEL_CODE") = ""
        attributes("PANEL_NAME") = ""
        attributes("LABEL_PANEL_NAME") = ""
        attributes("PANEL_TYPE") = ""
        attributes("LABEL_PANEL_TYPE") = ""

        attributes("TITLE") = Title
        If Not _FormBlock Is Nothing Then
            Dim Ins As VectorDraw.Professional.vdFigures.vdInsert = Document.InsertBlock(_FormBlock, FormInsertionPoint.TogPoint, 0, 1, "0", "", attributes, True)


            ' Static, so the form is exploded only once, on the first call that has a logo. Later
            ' calls reuse those entities to find the logo box, which assumes the same form block
            ' and insertion point on every page.
            Static list As vdEntities = Nothing

            If p.ReportSettings.Logo IsNot Nothing Then
                'check if the insertion has a logo border first
                If list Is Nothing Then
                    list = Ins.Explode
                End If
                Dim logoBottomLeft As VelmeMex.Geometry.Point = vdUtil.Figures.GetAttributeDefPoint(list, "LOGO_BOTTOM_LEFT")
                Dim logoTopRight As VelmeMex.Geometry.Point = vdUtil.Figures.GetAttributeDefPoint(list, "LOGO_TOP_RIGHT")
                Dim Logobox As New VelmeMex.Geometry.Box(logoBottomLeft, logoTopRight)
                Document.AddImage(p.ReportSettings.Logo, Logobox)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds one legend row per distinct single-line symbol. It looks at the materials of every
    ''' circuit and at the parent busbar materials of circuits that start a sub-busbar or coupler,
    ''' and skips materials without a library entry.
    ''' </summary>
    Public Sub AddSimpleSymbolsLegendSketch()
        Dim symbolsUsed As New List(Of Symbol)
        Dim rows As New List(Of List(Of Cell))
        For Each c In _Pinakas.AllCircuitsPlusIncomer
            For Each m As SwitchgearMaterial In c.Materials
                If m.LibMaterial Is Nothing Then Continue For
                If Not symbolsUsed.Contains(m.LibMaterial.SinglelineSymbol) Then
                    symbolsUsed.Add(m.LibMaterial.SinglelineSymbol)
                    rows.Add(GetSimpleLegendRow(Document.vdDoc, m))
                End If
                If c.IsStartOfSubBusBar OrElse c.IsStartOfCoupler Then
                    For Each m2 As SwitchgearMaterial In c.ParentBusBar.Materials
                        If m2.LibMaterial Is Nothing Then Continue For
                        If Not symbolsUsed.Contains(m2.LibMaterial.SinglelineSymbol) Then
                            symbolsUsed.Add(m2.LibMaterial.SinglelineSymbol)
                            rows.Add(GetSimpleLegendRow(Document.vdDoc, m2))
                        End If
                    Next
                End If
            Next
        Next
        Dim bbpp As VectorDraw.Geometry.Box = _Doc.GetBoundingBox
        ' The table's top-left corner is 12 units below the bottom-left of the current drawing.
        Dim p0 As gPoint = bbpp.UpperLeft.Polar(3 * HalfPI, bbpp.Height + 12)
        Dim t As New VelmeMex.Drawings.Table(TSystem.ArrayUtil.To2dArray(rows))
        t.DrawOn(_Doc.vdDoc, 1, New VelmeMex.Geometry.Point(p0))
    End Sub
    ''' <summary>
    ''' Puts the board name, data and cable line, and type with IP, as centred text whose bottom is
    ''' 12 units below the drawing and whose box is as wide as the drawing.
    ''' </summary>
    Private Sub DrawPanelInfo()
        Dim ll As VectorDraw.Geometry.Box = _Doc.GetBoundingBox
        Dim l00 As gPoint = ll.MidPoint.Polar(3 * HalfPI, (ll.Height / 2) + 12)
        Dim tex = _Doc.CreateMultilineText(True, _Pinakas.Name & vbNewLine & _Pinakas.NameWithDataAndCable & vbNewLine & _Pinakas.Type & ", IP=" & _Pinakas.IP, l00, SingleLineTextHeight * 1.4, ll.Width, 0,
            249, VdConstHorJust.VdTextAlignCenter, VdConstVerJust.VdTextAlignBot, "0")
    End Sub
    Private Function GetSimpleLegendRow(ByVal doc As vdDocument, ByVal m As SwitchgearMaterial) As List(Of Cell)
        Dim result As New List(Of Cell)

        'first cell
        Dim blockName As vdBlock = _Doc.LoadBlock(BlockFullPath(m.LibMaterial.SingleLineBlock_IEC), "")
        If blockName Is Nothing Then
            blockName = _MissingMaterialBlock
        End If
        Dim figs = New List(Of vdFigure)
        For Each fig As vdFigure In blockName.Entities
            If TypeOf fig Is vdAttribDef Then
            Else
                figs.Add(fig)
            End If
        Next
        Dim cell1 As New Cell(figs, Cell.HorizontalAlignments.Center, Cell.VerticalAlignments.Middle)
        cell1.Padding = 1
        result.Add(cell1)

        'second cell
        Dim t1 As VectorDraw.Professional.vdFigures.vdText = vdUtil.Figures.GetVDText(doc, "  " & m.LibMaterial.Name & "  ", 3, New VelmeMex.Geometry.Point(0, 0))
        Dim list1 = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        list1.Add(t1)
        Dim cell2 As New Cell(list1, Cell.HorizontalAlignments.Center, Cell.VerticalAlignments.Middle)
        cell2.Padding = 0.5
        result.Add(cell2)
        Return result
    End Function

    ''' <summary>
    ''' Writes one file per legend table. Each file gets a form, the table, an export to a temp
    ''' path, and then a clear of the drawing before the next one. Paths are returned in table
    ''' order.
    ''' </summary>
    Public Function SaveSymbolsLegendToFiles(ByVal symbols As List(Of Symbol), ByVal project As ElectricalProject, ByVal fileExtension As String, Optional ByVal DWGVersion As VelmeMex.Drawings.Constants.AutoCADVersions = VelmeMex.Drawings.Constants.AutoCADVersions.DWG2013) As IEnumerable(Of String)
        Dim tables As List(Of Table) = ToTables(symbols.ToList)
        Dim result As New List(Of String)
        For i As Integer = 0 To tables.Count - 1
            Dim Title As String = _Strings.LocalizedString("SymbolsLegendTitleAttribute")
            InsertLegendForm(Title, i + 1, tables.Count, project)
            result.Add(CreateFile(tables(i), fileExtension, DWGVersion))
            ' The drawing is cleared between files so each file holds only its own page.
            _Doc.ClearEntities(False)
        Next
        Return result
    End Function
    Private Function ToTables(ByVal symbols As List(Of Symbol)) As List(Of Table)
        ' Groups the symbols into lists of LegendColumns × LegendRows (15 by default), and each
        ' list becomes one table.
        Return symbols.ToSubsetsOf(LegendColumns * LegendRows).Select(Function(s As List(Of Symbol)) GetSymbolsTable(s)).ToList
    End Function
    Private Function GetSymbolsTable(ByVal symbols As List(Of Symbol)) As Table
        Dim cells As New List(Of Cell)
        ' Always makes SymbolsPerPage cells; positions past the end get empty cells, so a short
        ' last page keeps the same grid.
        For i As Integer = 0 To SymbolsPerPage - 1
            Dim s As Symbol = If(i < symbols.Count, symbols(i), Nothing)
            cells.Add(New Cell(GetSymbolFigures(s), Cell.HorizontalAlignments.Center, Cell.VerticalAlignments.Middle))
        Next
        Dim res As New Table(TSystem.ArrayUtil.To2dArray(cells, LegendColumns))
        ' Cells are 400/3 ≈ 133.3 wide and 240/5 = 48 high with the default legend area, and all
        ' cells are left-aligned with padding 5.
        res = res.WithAllColumnsWidth(LegendRectangle.Width / LegendColumns) _
                .WithAllRowsHeight(LegendRectangle.Height / LegendRows) _
                .WithAllCellsAlignment(Cell.HorizontalAlignments.Left, Cell.VerticalAlignments.Middle)
        res = res.WithAllCellsPadding(5)
        Return res
    End Function
    Private Function GetSymbolFigures(ByVal symbol As Symbol) As vdFigure()
        ' A Nothing symbol gives an empty figure array, which makes an empty legend cell.
        If symbol Is Nothing Then Return New vdFigure() {}
        Dim Symbo As vdInsert = _Doc.InsertBlock(symbol.BlockFullPath, New gPoint(0, 0))
        Dim scale As Double = GetSymbolScale(Symbo)
        Dim mat As New Matrix
        mat.ScaleMatrix(scale, scale, scale)
        Symbo.Transformby(mat)
        Dim bb As New VelmeMex.Geometry.Box(Symbo.BoundingBox)
        ' The name text starts at the symbol's centre moved right by 30 minus half its width. For
        ' a symbol up to 30 wide, that puts the text 30 units right of the symbol's left edge.
        Dim p0 As VelmeMex.Geometry.Point = bb.Center.PolarRight(30 - (bb.Width / 2))
        Dim Te As New vdMText(_Doc.vdDoc, symbol.Name, p0.TogPoint, 3)
        Te.BoxWidth = 90
        ' The model is emptied after the figures are made, so the returned insert and text belong
        ' only to the table cell.
        _Doc.vdDoc.Model.Entities.RemoveAll()
        Return New vdFigure() {Symbo, Te}
    End Function
    ''' <summary>
    ''' The scale never goes above 1. Width is capped at 30, since the computed column width is
    ''' overwritten, and height at the row height of 48. A 60×20 symbol and a 20×96 symbol both get
    ''' 0.5.
    ''' </summary>
    Private Function GetSymbolScale(ByVal symbolInsert As VectorDraw.Professional.vdFigures.vdInsert) As Double
        Dim maxWidth As Double = LegendRectangle.Width / LegendColumns
        Dim maxHeight As Double = LegendRectangle.Height / LegendRows
        Dim scale As Double = 1
        maxWidth = 30
        If symbolInsert.BoundingBox.Height > maxHeight Then
            scale = System.Math.Min(maxHeight / symbolInsert.BoundingBox.Height, scale)
        End If
        If symbolInsert.BoundingBox.Width > maxWidth Then
            scale = System.Math.Min(maxWidth / symbolInsert.BoundingBox.Width, scale)
        End If
        Return scale
    End Function
    Private Function CreateFile(ByVal table As Table, ByVal fileExtension As String, ByVal dwgVersion As VelmeMex.Drawings.Constants.AutoCADVersions) As String
        table.DrawOn(_Doc.vdDoc, 1, New VelmeMex.Geometry.Point(LegendInsertionPoint))
        Dim Filepath As String = Application.Current.Folders.GetTempFilepath(fileExtension)
        ' Any extension containing "pdf", in any case, exports a PDF; anything else saves a
        ' drawing in the requested DWG version.
        If fileExtension.ToLowerInvariant.Contains("pdf") Then
            _Doc.ExportAsPDF(Filepath)
        Else
            _Doc.SaveAs(Filepath, dwgVersion)
        End If
        Return Filepath
    End Function
    ''' <summary>
    ''' Number of symbols on each legend sheet, 15 with the default grid.
    ''' </summary>
    Private ReadOnly Property SymbolsPerPage As Integer
        Get
            Return LegendColumns * LegendRows
        End Get
    End Property
    Private Function GetFormAttributes(ByVal Pinakas As Pinakas, ByVal Project As ElectricalProject) As Dictionary(Of String, String)
        ' The localized form strings are loaded on the first call and kept for later calls.
        Static _Localized As LocalizedStrings = Nothing
        If _Localized Is Nothing Then _Localized = New LocalizedStrings(String.Format("Drawings\Forms_{0}", Application.Current.Language))
        Dim att = New Dictionary(Of String, String)

        Dim FormElements As New List(Of String) From {
                            "LABEL_TITLE",
                            "LABEL_CLIENT",
                             "LABEL_CREATED",
                             "LABEL_DESIGNER",
                             "LABEL_MODIFIED",
                             "LABEL_OFFICE",
                             "LABEL_PROJECT_NAME",
                             "LABEL_DRAWING_NO",
                             "LABEL_SHEET",
                             "LABEL_SCALE", "MOD_DATE", "MOD_DESCRIPTION", "MOD_USER", "MOD_VERSION"}

        For Each s As String In FormElements
            att.Add(s, _Localized.LocalizedString(s))
        Next
        att.Add("LABEL_APPLICATION", String.Format("{0} {1}", Application.Current.Label, Application.Current.Version.ToString(3)))
        att.Add("PROJECT_NAME", Project.FullName)
        att.Add("TITLE", SimpleLocalization.L("Switchboard single-line diagram", "Μονογραμμικό διάγραμμα Πίνακα Διανομής"))
        ' An empty drawing number falls back to the board's short name in upper case.
        att.Add("DRAWING_NO", If(Pinakas.Drawing_No = String.Empty, Pinakas.ShortName.ToUpper, Pinakas.Drawing_No))
        ' For application id 20, the designer, office and client are left blank.
        If Application.Current.Id = 20 Then
            att.Add("DESIGNER", "")
            att.Add("OFFICE", "")
            att.Add("CLIENT", "")
        Else
            att.Add("DESIGNER", Project.ReportSettings.Designer)
            att.Add("OFFICE", Project.ReportSettings.Office)
            att.Add("CLIENT", Project.ReportSettings.Client)
        End If

        att.Add("LABEL_PANEL_CODE", _Localized.LocalizedString("SwitchboardCode"))
        att.Add("PANEL_CODE", Pinakas.ShortName)
        att.Add("LABEL_PANEL_NAME", _Localized.LocalizedString("SwitchboardName"))
        att.Add("PANEL_NAME", Pinakas.Name)
        att.Add("LABEL_PANEL_TYPE", _Localized.LocalizedString("TypeAndProtection"))
        att.Add("PANEL_TYPE", String.Concat(Pinakas.Type, ", ", Pinakas.IP))
        att.Add("CREATED", Project.ReportSettings.DateToString)
        att.Add("SCALE", "-")
        ' Modification history entries are added last with Dictionary.Add, which throws on a key
        ' that already exists. History keys must therefore differ from the keys above and from
        ' SHEET, which InsertForm adds later.
        For Each kvp As KeyValuePair(Of String, String) In Pinakas.ModificationHistory.ToDictionary
            att.Add(kvp.Key, kvp.Value)
        Next
        Return att
    End Function
    ''' <summary>
    ''' Inserts each extra incomer right after the circuit, or the element-less coupler, whose
    ''' SingleLineNo matches its FinalExtraIncomerAfterSLNo.
    ''' </summary>
    Private Sub AddExtraIncomerCircuits(ByVal BarElementsToDraw As IList(Of BusbarElement))
        Dim list As New List(Of TSystem.Tuple(Of Integer, Circuit))
        For Each c In BarElementsToDraw
            If c.GetType Is GetType(Circuit) OrElse (CType(c, BusBar).IsCoupler AndAlso CType(c, BusBar).GetCircuits.Count = 0) Then
                For Each eic In _Pinakas.ExtraIncomerCircuits
                    If eic.FinalExtraIncomerAfterSLNo = c.SingleLineNo Then
                        ' Pairs are added at the front, so insertion runs from the highest index
                        ' down and earlier indices stay valid. Anchors at 2 and 5 insert at 6 and
                        ' then at 3. Two incomers on the same anchor keep the order in which they
                        ' were found.
                        list.Insert(0, New TSystem.Tuple(Of Integer, Circuit)(BarElementsToDraw.IndexOf(c) + 1, eic))
                    End If
                Next
            End If
        Next
        For Each i In list
            BarElementsToDraw.Insert(i.A, i.B)
        Next
    End Sub

    ''' <summary>
    ''' Moves each group right along a running x cursor. Each element's connection point is snapped
    ''' by GetNextMultiple, and the cursor then advances by the element's right extent.
    ''' </summary>
    Private Sub PlaceElementsHorizontaly(ByVal BarElementsToDraw As IList(Of BusbarElement))
        Dim CurrentX As Double = 0

        ' On medium-voltage boards, the first element's group gets the left edge that closes the
        ' first open cell.
        If _Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage AndAlso BarElementsToDraw.Count > 0 Then
            Dim be As BusbarElement = BarElementsToDraw(0)
            Dim bg As SingleLineSketch = _Doc.GetGroup(be)
            Dim bgbb As VectorDraw.Geometry.Box = bg.GetBoundingBox
            AddMVCellCLineForFirstItem(bg, bgbb.UpperLeft)
        End If

        For Each be As BusbarElement In BarElementsToDraw
            Dim busbar As BusBar = TryCast(be, BusBar)
            If Not ShowEmptySubBusbars AndAlso busbar IsNot Nothing AndAlso Not busbar.IsCoupler AndAlso busbar.BusBarElements.Count = 0 Then Continue For

            Dim bGroup As SingleLineSketch = _Doc.GetGroup(be)
            Dim parentGroup As SingleLineSketch = _Doc.GetGroup(be.ParentBusBar)
            Dim bLeft As Double = System.Math.Abs(bGroup.GetBoundingBox.UpperLeft.x)
            Dim bRight As Double = System.Math.Abs(bGroup.GetBoundingBox.LowerRight.x)
            Dim c1 = TryCast(be, Circuit)
            'if circuit is first item on subbusbar
            If (c1 IsNot Nothing) AndAlso c1.IsStartOfSubBusBar Then
                bLeft = System.Math.Max(bLeft, parentGroup.Left)
                Dim m As New Matrix()
                Dim S = VelmeMex.Math.Util.GetNextMultiple(CurrentX + bLeft, GridUnit)
                m.TranslateMatrix(New gPoint(S, parentGroup.ConnectionPoint.y))
                parentGroup.TransformBy(m, False)
            ElseIf (busbar IsNot Nothing) AndAlso Not busbar.IsCoupler AndAlso busbar.BusBarElements.Count > 0 Then
                Continue For
            ElseIf (busbar IsNot Nothing) AndAlso busbar.IsCoupler Then
                ' A coupler is moved by its own extents only; low-voltage couplers also reserve
                ' CouplerSpaceAfter to their right.
                Dim pLeft As Double = System.Math.Abs(bGroup.GetBoundingBox(False).UpperLeft.x)
                Dim pRight As Double = System.Math.Abs(bGroup.GetBoundingBox(False).LowerRight.x)
                If busbar.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage Then
                    pRight = pRight + CouplerSpaceAfter
                End If
                Dim m As New Matrix
                CurrentX = VelmeMex.Math.Util.GetNextMultiple(CurrentX + pLeft, GridUnit)
                m.TranslateMatrix(New gPoint(CurrentX, 0))
                bGroup.TransformBy(m, False)
                CurrentX = CurrentX + pRight
                Continue For
            End If
            'else

            CurrentX = VelmeMex.Math.Util.GetNextMultiple(CurrentX + bLeft, GridUnit)
            Dim move As New Matrix()
            move.TranslateMatrix(New gPoint(CurrentX, 0))
            bGroup.TransformBy(move, True)
            CurrentX = CurrentX + bRight
        Next
    End Sub


    ''' <summary>
    ''' Draws every busbar that the page's elements need, clipped to the horizontal span of the
    ''' placed groups. Arrows mark where a busbar continues off this page.
    ''' </summary>
    Private Sub DrawHorizontalBars(ByVal BarElementsToDraw As IList(Of BusbarElement),
                                   ByVal PageNo As Integer)


        If BarElementsToDraw.Count = 0 Then Exit Sub

        'Set start and end X values for Main busbar
        Dim firstGroup As SingleLineSketch = _Doc.GetGroup(BarElementsToDraw(0))
        ' The span starts as BlockBarOffsetFactor on each side of the first element's connection
        ' point and widens to include every group's extents, using the recursive extents for
        ' everything except busbars.
        Dim HorizontalStart As Double = firstGroup.ConnectionPoint.x - Me.BlockBarOffsetFactor
        Dim HorizontalEnd As Double = firstGroup.ConnectionPoint.x + Me.BlockBarOffsetFactor
        Dim busbars As New List(Of BusBar)
        Dim circuits As New List(Of Circuit)
        'find start and end X for circuit Feeders
        For Each be In BarElementsToDraw
            Dim ci = TryCast(be, Circuit)
            If ci IsNot Nothing Then circuits.Add(ci)
            Dim bb = TryCast(be, BusBar)
            If bb IsNot Nothing Then busbars.Add(bb)
            Dim cg As SingleLineSketch = _Doc.GetGroup(be)
            HorizontalStart = System.Math.Min(HorizontalStart, cg.GetBoundingBox(TypeOf be IsNot BusBar).UpperLeft.x)
            HorizontalEnd = System.Math.Max(HorizontalEnd, cg.GetBoundingBox(TypeOf be IsNot BusBar).LowerRight.x)
        Next
        ' If the page starts inside a sub-busbar that is not on the page, its chain of parent
        ' busbars is added at the front, up to the first coupler, main busbar or busbar already on
        ' the page.
        If BarElementsToDraw.Count > 0 AndAlso Not busbars.Contains(BarElementsToDraw(0).ParentBusBar) Then
            Dim parentBusBar As BusBar = BarElementsToDraw(0).ParentBusBar
            If parentBusBar Is Nothing Then parentBusBar = _Pinakas.MainBusbar
            While parentBusBar IsNot Nothing AndAlso Not BarElementsToDraw.Contains(parentBusBar) AndAlso Not parentBusBar.IsCoupler AndAlso Not parentBusBar.IsMainBusBar
                If Not busbars.Contains(parentBusBar) Then busbars.Insert(0, parentBusBar)
                parentBusBar = parentBusBar.ParentBusBar
            End While
            If parentBusBar IsNot Nothing AndAlso Not busbars.Contains(parentBusBar) Then busbars.Insert(0, parentBusBar)
        End If
        'Draw start and vertical bars for each busbar
        For Each busb As BusBar In busbars
            'define start and end of main line 
            Dim bGroup As SingleLineSketch = _Doc.GetGroup(busb)
            ' A bar normally starts just left of its busbar's connection point. A coupler that is
            ' not the first busbar on the page starts from its second point instead.
            Dim p00 As gPoint = New gPoint(bGroup.ConnectionPoint.x - Me.BlockBarOffsetFactor, 0)
            'for coupler it is different
            If busb.IsCoupler AndAlso Not busbars(0) Is busb Then
                p00 = New gPoint(bGroup.BusbarSecondPoint.x - Me.BlockBarOffsetFactor, 0)
            End If


            Dim p01 As New gPoint(bGroup.GetBoundingBox.Right, 0)

            'extra from coupler
            Dim cpl As BusBar = TryCast(busb.BusBarElements.LastItem, BusBar)
            ' When the page ends with this coupler, the bar and the span extend by
            ' CouplerSpaceAfter. When the busbar's last child is a coupler that has been placed,
            ' the bar ends just past that coupler's connection point.
            If BarElementsToDraw(BarElementsToDraw.Count - 1) Is busb AndAlso busb.IsCoupler Then
                p01 = p01.Polar(0, Me.CouplerSpaceAfter)
                HorizontalEnd = HorizontalEnd + Me.CouplerSpaceAfter
            ElseIf cpl IsNot Nothing AndAlso cpl.IsCoupler Then
                Dim gg0 As SingleLineSketch = _Doc.GetGroup(cpl)
                If Not gg0 Is Nothing AndAlso Not gg0.ConnectionPoint.x = 0 Then p01 = New gPoint(gg0.ConnectionPoint.x + Me.BlockBarOffsetFactor, 0)
            End If
            '------
            Dim addStartArrows As Boolean = (busb.BusBarElements.Count > 0) AndAlso ((Not (busb.IsCoupler OrElse BarElementsToDraw.Contains(busb.BusBarElements.FirstItem))) OrElse (busb.IsCoupler AndAlso Not BarElementsToDraw.Contains(busb)))
            Dim addEndArrows As Boolean = (busb.BusBarElements.Count > 0) AndAlso Not BarElementsToDraw.Contains(busb.BusBarElements.LastItem)
            Dim y As Double = 0 'main busbar
            ' The main busbar runs at y = 0 and every other busbar at the y of its second point.
            If Not busb.IsMainBusBar Then y = bGroup.BusbarSecondPoint.y 'non main busbars
            Dim supP00 As New gPoint(System.Math.Max(p00.x, HorizontalStart), y)
            Dim supP01 As New gPoint(System.Math.Min(p01.x, HorizontalEnd), y)

            DrawHorizontalBarLine(bGroup, supP00, supP01, addStartArrows, addEndArrows)
        Next
    End Sub
    ''' <summary>
    ''' On the main busbar, the working voltage text goes 2.5 units above the start, with Ik added
    ''' for application id 21 when the board's flag is set. A coupler with no start arrows gets its
    ''' junction dot, and a shown empty sub-busbar gets a dot below its materials.
    ''' </summary>
    Public Sub DrawHorizontalBarLine(ByVal bGroup As SingleLineSketch, ByVal startPt As gPoint, ByVal endPt As gPoint, ByVal AddStartArrows As Boolean, ByVal AddEndArrows As Boolean)
        Dim b As BusBar = DirectCast(bGroup.Element, BusBar)
        If b.IsMainBusBar Then
            Dim v = b.Pinakas.WorkingVoltage
            If Application.Current.Id = 21 And _Pinakas.IkWriteToBusbarFlag Then v = v & String.Format(" Ik={0:N1}kA", _Pinakas.Ik)
            Dim voltText As gPoint = startPt.Polar(HalfPI, 2.5)
            bGroup.AddFigure(_Doc.CreateText(True, v, voltText, 3, 0, PenColors.ByBlock))
        End If
        If b.IsCoupler AndAlso Not AddStartArrows Then
            bGroup.AddFigure(_Doc.CreateCircle(True, PenColors.ByBlock, 0, "ONE_LINE", bGroup.BusbarSecondPoint, ConnectionCircleRadious, True))
        ElseIf Not b.IsCoupler AndAlso Not b.IsMainBusBar AndAlso b.BusBarElements.Count = 0 AndAlso Me.ShowEmptySubBusbars Then
            bGroup.AddFigure(_Doc.CreateCircle(True, PenColors.ByBlock, 0, "ONE_LINE", New gPoint(bGroup.ConnectionPoint.x, bGroup.MaterialsBB.Bottom - ConnectionCircleRadious), ConnectionCircleRadious, True))
        End If
        bGroup.AddFigure(_Doc.CreateLine(True, PenColors.ByBlock, CSng(Me.BusBarThickness), "ONE_LINE", startPt, endPt))
        If AddStartArrows Then
            ' Each arrow is two 4-unit strokes at angles of 3π/4 and -3π/4 from the point, forming
            ' a chevron whose tip is on the bar end.
            Dim p00 = startPt.Polar(2.35619449019234500E+000, 4)
            Dim p01 = startPt.Polar(-2.35619449019234500E+000, 4)
            Document.CreatePline(True, PenColors.ByBlock, CSng(Me.BusBarThickness), "ONE_LINE", New gPoint() {p00, startPt, p01})
        End If
        If AddEndArrows Then
            Dim p00 = endPt.Polar(2.35619449019234500E+000, 4)
            Dim p01 = endPt.Polar(-2.35619449019234500E+000, 4)
            Document.CreatePline(True, PenColors.ByBlock, CSng(Me.BusBarThickness), "ONE_LINE", New gPoint() {p00, endPt, p01})
        End If
    End Sub
    ''' <summary>
    ''' Every board element not on this page has its figures removed. Circuits are removed
    ''' recursively and busbars only at their own level, because their children are checked one by
    ''' one.
    ''' </summary>
    Private Sub RemoveHidden(ByVal BarElementsToDraw As IList(Of BusbarElement))
        Dim ls As TSystem.ComponentModel.ExtendedList(Of BusbarElement) = _Pinakas.MainBusbar.GetBusBarElementsRecursive
        ls.Add(_Pinakas.IncomerCircuit)
        For Each eic In _Pinakas.ExtraIncomerCircuits
            ls.Add(eic)
        Next
        For Each tel As BusbarElement In ls
            If Not BarElementsToDraw.Contains(tel) Then
                Dim gtel As FiguresGroup = _Doc.GetGroup(tel)
                _Doc.RemoveFigures(gtel.GetFigures(TypeOf tel Is Circuit))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds ".dwg" when the name does not already end with it, in any case, and resolves the file
    ''' under Blocks\ElectricalSingleline. "CAP_D" becomes "CAP_D.dwg" and "_TERMINA.DWG" stays as
    ''' it is.
    ''' </summary>
    Private Function BlockFullPath(ByVal filename As String) As String
        Dim res As String = filename
        If Not res.ToLowerInvariant.EndsWith(".dwg") Then res &= ".dwg"
        Return Application.Current.GetFile(System.IO.Path.Combine("Blocks", "ElectricalSingleline", res))
    End Function
    Private ReadOnly Property ShowMCBTrippingCurveLetter As Boolean
        Get
            Return ES.ShowMCBTrippingCurveLetterCheck
        End Get
    End Property
    ''' <summary>
    ''' Reads from the settings whether MCCB and ACB trip settings blocks are drawn.
    ''' </summary>
    Private ReadOnly Property ShowMCCBSetings As Boolean
        Get
            Return ES.ShowMCCBSetingsCheck
        End Get
    End Property
#End Region
    ''' <summary>
    ''' A figure group for one element. It holds the element's connection point, its material stack
    ''' box and an optional second point where a sub-busbar or coupler bar continues.
    ''' </summary>
    Public Class SingleLineSketch : Inherits FiguresGroup
        Public Sub New(ByVal Element As Object)
            MyBase.New(Element)
        End Sub
        Public Sub New(ByVal Element As Object, ByVal MaterialsBB As VectorDraw.Geometry.Box, ByVal ConnectionPoint As gPoint)
            MyBase.New(Element)
            Me.MaterialsBB = MaterialsBB
            Me.ConnectionPoint = ConnectionPoint
        End Sub
        Public MaterialsBB As VectorDraw.Geometry.Box
        Public ConnectionPoint As gPoint
        Public BusbarSecondPoint As gPoint
        ''' <summary>
        ''' Translation moves the connection point and second point by the matrix offset only, while
        ''' MaterialsBB gets the full matrix. These stay consistent for the pure translations this
        ''' class uses.
        ''' </summary>
        Public Overrides Sub TransformBy(Matrix As Matrix, Optional ByVal Recursive As Boolean = True)
            MyBase.TransformBy(Matrix, Recursive)
            Me.MaterialsBB.TransformBy(Matrix)
            Me.ConnectionPoint = gPoint.Translate(Me.ConnectionPoint, Matrix.Offset.x, Matrix.Offset.y, Matrix.Offset.z)
            If Me.BusbarSecondPoint IsNot Nothing Then
                Me.BusbarSecondPoint = gPoint.Translate(Me.BusbarSecondPoint, Matrix.Offset.x, Matrix.Offset.y, Matrix.Offset.z)
            End If
        End Sub
        ''' <summary>
        ''' Distance from the connection point to the left edge of the group's box; Right is the
        ''' matching distance to the right edge. A connection x of 40 with a box from 25 to 70 gives
        ''' Left 15 and Right 30.
        ''' </summary>
        Public ReadOnly Property Left(Optional ByVal Recursive As Boolean = True) As Double
            Get
                Return System.Math.Abs(Me.ConnectionPoint.x - MyBase.GetBoundingBox(Recursive).UpperLeft.x)
            End Get
        End Property
        Public ReadOnly Property Right(Optional ByVal Recursive As Boolean = True) As Double
            Get
                Return System.Math.Abs(MyBase.GetBoundingBox(Recursive).LowerRight.x - Me.ConnectionPoint.x)
            End Get
        End Property
        ''' <summary>
        ''' Horizontal distance between the connection point and the second point, or 0 when there
        ''' is no second point.
        ''' </summary>
        Public ReadOnly Property CoupleHorizontalDistance As Double
            Get
                If Me.BusbarSecondPoint Is Nothing Then
                    Return 0
                Else
                    Return System.Math.Abs(Me.BusbarSecondPoint.x - Me.ConnectionPoint.x)
                End If
            End Get
        End Property
    End Class
    ''' <summary>
    ''' SingleSheet draws all elements on one sheet; SplitInForms pages them inside A3 forms.
    ''' </summary>
    Public Enum FormatModes
        SingleSheet = 1
        SplitInForms = 2
    End Enum
End Class
End Namespace
