' Draws the heating version of the riser diagram on top of the generic piping riser. It chooses
' which building elements get a sketch, builds a sketcher object for each one, and draws supply
' and return polylines between sketches and riser columns. Connection points come from the
' sketches themselves. When a leading pipe route is given, manifold secondary outlets, pipe-route
' labels and circulator pump symbols are added as well. It also builds two tabular blocks for the
' drawing: a per-floor list of heat emitters, and lists of main, loop and underfloor pipe routes.
' Each list stacks header and content tables downward inside one vdBlock, which is then inserted
' at the requested point.
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Units
Imports VelmeMex.DataTypes
Imports VectorDraw.Geometry
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Drawings
Imports VelmeMex.CrossDomain.Products
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry
Imports VelmeMex.Piping

Namespace Sketches

    ''' <summary>
    ''' Overrides the base riser's element filter, sketch factory, connection drawing and table
    ''' builders with heating-specific behaviour.
    ''' </summary>
    Public Class Riser
        Inherits VelmeMex.Piping.Sketches.Riser

        ''' <summary>
        ''' The base constructor receives the language of the running application along with the
        ''' document and project.
        ''' </summary>
        Public Sub New(document As Drawings.Document, project As HeatingProject)
            MyBase.New(document, project, Applications.Application.Current.Language)
        End Sub

        Protected Overrides ReadOnly Property ElementsFilter As Type()
            Get
                ' Only elements of these five types are sketched; GetElementSketch handles the
                ' same five types and returns Nothing for anything else.
                Return {GetType(BufferTank), GetType(HeatGenerator), GetType(Piping.Elements.Manifold), GetType(HeatEmitter), GetType(UnderfloorCircuit)}
            End Get
        End Property

        ''' <summary>
        ''' Builds the radiator list: one header table, then one table per floor that has heat
        ''' emitters, all inside a new block that is finally inserted at pIns on the TEXT layer.
        ''' </summary>
        Protected Overrides Function AddListOfDomainSpecificItems(document As Drawings.Document, pIns As gPoint) As vdInsert
            Dim bl As New vdBlock
            bl.Name = "TableRadiatorsList"

            Dim v As Integer
            ' The rated-output column (index 5) is widened from 13 to 40 only when at least one
            ' heat emitter in the building is a fan coil unit, because that cell then holds two
            ' values joined by a dash.
            If _Project.Building.Elements.GetItems(Function(item) TypeOf item Is HeatEmitter, "", ComponentModel.ListSortDirection.Ascending).GetItems(Function(item) TypeOf item Is FanCoilUnit, "", ComponentModel.ListSortDirection.Ascending).Count > 0 Then
                v = 40
            Else
                v = 13
            End If
            ' Ten widths, one per column of Headers and of each floor table; header and floor
            ' tables share this array so their columns line up.
            Dim ColsWidth() As Double = {8, 10, 40, 13, 13, v, 10, 10, 10, 10}
            Dim ColsMinWidth() As Double = Nothing
            Dim ColsJust() As Drawings.Constants.Justify = Nothing

            ' Unit descriptions from the project's chosen units; they fill the fourth header cell
            ' of the output and dimension columns.
            Dim uom_power = UnitConverter.GetUnitDescription(_Project.Units.Unit_Power, True)
            Dim uom_dim = UnitConverter.GetUnitDescription(_Project.Units.Unit_Dimensions, True)
            Dim uom_weight = UnitConverter.GetUnitDescription(_Project.Units.Unit_Weight, True)

            ' The first index is the column, as in PIPE_CONTENTS below, where the second index is
            ' the row; each column's four strings are caption, second caption, symbol and unit.
            Dim Headers(,) As String = {{_Strings.LocalizedString("No"), "", "", ""},
                                        {_Strings.LocalizedString("Name"), "", "", ""},
                                        {_Strings.LocalizedString("Radiator"), "", "", ""},
                                        {_Strings.LocalizedString("Losses"), _Strings.LocalizedString("Space"), "   Qrad   ", uom_power},
                                        {_Strings.LocalizedString("Losses"), _Strings.LocalizedString("At60"), " Qrad,60", uom_power},
                                        {_Strings.LocalizedString("Rated"), _Strings.LocalizedString("Output"), "Qcat,60", uom_power},
                                        {_Strings.LocalizedString("Length"), "", "  L  ", uom_dim},
                                        {_Strings.LocalizedString("Height"), "", "  H  ", uom_dim},
                                        {_Strings.LocalizedString("Depth"), "", "  W  ", uom_dim},
                                        {_Strings.LocalizedString("Weight"), "", "", uom_weight}}
            ' Insertion cursor inside the block; each table is inserted here and the cursor then
            ' moves below it.
            Dim pMin As gPoint = New gPoint(0, 0)

            Dim TableRadiatorsList As vdBlock = VelmeMex.Drawings.Blocks.GetTableBlock(document.vdDoc, _Strings.LocalizedString("RadiatorsList"), Headers, ColsWidth, ColsMinWidth, 4, 2)
            ' The header block is named TableRadiatorsList_header, and each floor table is named
            ' after its floor's guid.
            TableRadiatorsList.Name = "TableRadiatorsList_header"

            Dim InsTableRadiatorsList As vdInsert = VelmeMex.Drawings.Blocks.AddInsertIntoBlock(document.vdDoc, TableRadiatorsList, bl, pMin)
            ' Moving the cursor to the header's bounding-box minimum makes the first floor table
            ' start at the header's lower-left corner.
            pMin = InsTableRadiatorsList.BoundingBox.Min

            ' All heat emitters in the building, filtered again per floor in the loop below.
            Dim c1 As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Element) = _Project.Building.Elements.GetItems(Function(item) TypeOf item Is HeatEmitter, "", ComponentModel.ListSortDirection.Ascending)

            ' A floor without heat emitters produces no table, and row numbering restarts at 1 on
            ' each floor.
            For Each Fl In _Project.Building.Floors

                Dim items = c1.GetItems(Function(item) item.Floor Is Fl, "", ComponentModel.ListSortDirection.Ascending)

                If items.Count > 0 Then
                    Dim i As Integer = 0
                    ' The array has 10 columns by one row per emitter (upper bounds 9 and
                    ' Count-1). Cells left unfilled stay Nothing, e.g. columns 2 and 5 to 9 for an
                    ' emitter that is neither a radiator nor a fan coil unit.
                    Dim PIPE_CONTENTS(,) As String = New String(9, items.Count - 1) {}
                    For Each obj In items
                        With DirectCast(obj, HeatEmitter)
                            Dim iRow As Integer = i

                            ' Row number is one-based, so the first emitter shows 1.
                            PIPE_CONTENTS(0, iRow) = (i + 1).ToString
                            PIPE_CONTENTS(1, iRow) = .Name
                            ' Both helpers return formatted text for the types they know and
                            ' Nothing otherwise, so the cell stays empty for other emitters.
                            PIPE_CONTENTS(3, iRow) = EmitterQmin(obj)
                            PIPE_CONTENTS(4, iRow) = EmitterQmin60(obj)
                            If TypeOf obj Is Radiator Then
                                With DirectCast(obj, Radiator)
                                    PIPE_CONTENTS(2, iRow) = (.Model.Name)
                                    ' A rated output of exactly 0 shows a dash instead of 0; any
                                    ' other value is rounded to a whole number, e.g. 1234.6
                                    ' becomes 1,235 under a culture that groups thousands with
                                    ' commas.
                                    PIPE_CONTENTS(5, iRow) = If(.Pn = 0.0, "-", (.Pn).ToString("N0"))
                                    PIPE_CONTENTS(6, iRow) = (.Length).ToString("N0")
                                    PIPE_CONTENTS(7, iRow) = (.Height).ToString("N0")
                                    PIPE_CONTENTS(8, iRow) = (.Depth).ToString("N0")
                                    ' Weight uses one decimal, e.g. 12.34 shows as 12.3, and 0
                                    ' shows a dash.
                                    PIPE_CONTENTS(9, iRow) = If(.Weight = 0.0, "-", (.Weight).ToString("N1"))
                                End With
                            ElseIf TypeOf obj Is FanCoilUnit Then
                                With DirectCast(obj, FanCoilUnit)
                                    PIPE_CONTENTS(2, iRow) = (.Model.Name)
                                    ' Two outputs are concatenated with a dash using default
                                    ' number formatting, e.g. 1500 and 2800 give 1500-2800; this
                                    ' longer text is why the column is widened above.
                                    PIPE_CONTENTS(5, iRow) = (.Pn_H_50_45) & "-" & (.Pn_H_70_60)
                                    PIPE_CONTENTS(6, iRow) = (.Length).ToString("N0")
                                    PIPE_CONTENTS(7, iRow) = (.Height).ToString("N0")
                                    PIPE_CONTENTS(8, iRow) = (.Depth).ToString("N0")
                                    PIPE_CONTENTS(9, iRow) = If(.Weight = 0.0, "-", (.Weight).ToString("N1"))
                                End With
                            End If

                        End With
                        i = i + 1
                    Next

                    ' The floor name becomes the table title and the emitter rows its body, with
                    ' the same column widths and the same two trailing arguments as the header.
                    Dim TableRadiatorsList_1 As vdBlock = VelmeMex.Drawings.Blocks.GetTableBlock(document.vdDoc, Fl.Name, PIPE_CONTENTS, ColsWidth, ColsMinWidth, 4, 2)
                    TableRadiatorsList_1.Name = Fl.guid.ToString

                    Dim InsTableRadiatorsList_1 As vdInsert = VelmeMex.Drawings.Blocks.AddInsertIntoBlock(document.vdDoc, TableRadiatorsList_1, bl, pMin)
                    ' The next floor table starts at this table's left edge, 5 drawing units below
                    ' its bottom, leaving a gap between floors.
                    pMin.x = InsTableRadiatorsList_1.BoundingBox.Left
                    pMin.y = InsTableRadiatorsList_1.BoundingBox.Bottom - 5
                End If

            Next

            ' Assigning to the function name sets the return value: an insert of the whole block
            ' at pIns on the TEXT layer.
            AddListOfDomainSpecificItems = document.CreateVDInsert(True, bl, pIns, "TEXT")
            bl = Nothing
        End Function

        ''' <summary>
        ''' The output the emitter must give at the actual temperatures, as the table shows it. Each kind
        ''' of emitter (radiator, fan coil unit, DHW boiler) keeps its own Qmin; any other leaves the
        ''' cell empty.
        ''' </summary>
        Private Shared Function EmitterQmin(emitter As Object) As String
            If TypeOf emitter Is Radiator Then Return DirectCast(emitter, Radiator).Qmin.ToString("N0")
            If TypeOf emitter Is FanCoilUnit Then Return DirectCast(emitter, FanCoilUnit).Qmin.ToString("N0")
            If TypeOf emitter Is DHWBoiler Then Return DirectCast(emitter, DHWBoiler).Qmin.ToString("N0")
            ' Returning Nothing leaves the array cell as Nothing, the same as a cell that was
            ' never filled.
            Return Nothing
        End Function

        ''' <summary>
        ''' Qmin brought to the rating conditions (Qrad,60). Only radiators are rated that way; for
        ''' other emitters the cell stays empty.
        ''' </summary>
        Private Shared Function EmitterQmin60(emitter As Object) As String
            If TypeOf emitter Is Radiator Then Return DirectCast(emitter, Radiator).Qmin60.ToString("N0")
            Return Nothing
        End Function

        ''' <summary>
        ''' Maps an element to its sketcher. The first matching Case wins, so HeatEmitter is tested
        ''' before UnderfloorCircuit, and an element of none of these types yields Nothing.
        ''' </summary>
        Protected Overrides Function GetElementSketch(e As Element) As Piping.Sketches.IRiserSketch
            GetElementSketch = Nothing
            Select Case True
                Case TypeOf e Is BufferTank
                    Dim bt As BufferTank = DirectCast(e, BufferTank)
                    ' The flag passed to the tank sketcher is True only when some DHW boiler in
                    ' the building belongs to the same Flat as the tank; a tank with no Flat
                    ' always gets False.
                    Dim a As Boolean = False

                    If bt.Flat IsNot Nothing Then
                        ' Exit For stops at the first matching boiler, since only its existence
                        ' matters.
                        For Each boiler As DHWBoiler In _Project.Building.Elements.GetItems(Function(item) TypeOf item Is DHWBoiler, "", ComponentModel.ListSortDirection.Ascending)
                            If boiler.Flat Is bt.Flat Then
                                a = True
                                Exit For
                            End If
                        Next
                    End If
                    GetElementSketch = New BufferTankRiserSketcher(Document, _Project.RiserSettings, bt, a)
                Case TypeOf e Is HeatGenerator
                    GetElementSketch = New HeatGeneratorRiserSketcher(Document, _Project.RiserSettings, DirectCast(e, HeatGenerator))
                Case TypeOf e Is Piping.Elements.Manifold
                    ' The piping manifold sketch also receives the localized strings, unlike the
                    ' heating sketchers.
                    GetElementSketch = New Piping.Sketches.RiserManifoldSketch(Document, _Project.RiserSettings, DirectCast(e, Piping.Elements.Manifold), _Strings)
                Case TypeOf e Is HeatEmitter
                    GetElementSketch = New HeatEmitterRiserSketcher(Document, _Project.RiserSettings, _Project.Units, DirectCast(e, HeatEmitter))
                Case TypeOf e Is UnderfloorCircuit
                    ' Underfloor circuits reuse the heat emitter sketcher, given the circuit
                    ' instead of an emitter.
                    GetElementSketch = New HeatEmitterRiserSketcher(Document, _Project.RiserSettings, _Project.Units, DirectCast(e, UnderfloorCircuit))
            End Select
        End Function

        ''' <summary>
        ''' Connects one element sketch to a riser column. Starting from the sketch's primary supply
        ''' and return points, it asks the column for matching connection points. At each column
        ''' point it draws an H_SUPPLY or H_RETURN polyline and a donut marker with a route name.
        ''' </summary>
        Protected Overrides Function ConnectSketches(sk1 As Piping.Sketches.IRiserSketch, colSk As Piping.Sketches.RiserColumnSketch, Optional leadingPR As Piping.Elements.PipeRoute = Nothing) As Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim figures As New List(Of vdFigure)
            ' Zero values passed as the last argument of GetPolylineConnection; the parent-child
            ' overload below uses other values.
            Dim tg1 As Double = 0
            Dim tg2 As Double = 0
            Dim p1 As gPoint = sk1.PrimarySupplyPoint
            Dim p2 As gPoint = sk1.PrimaryReturnPoint
            Dim PR1 As String = ""
            Dim PR2 As String = ""

            ' Runtime type name, matched by substring below, so any sketch type whose name
            ' contains HeatGeneratorRiserSketch takes that branch, including
            ' HeatGeneratorRiserSketcher.
            Dim typeSk1 = DirectCast(sk1, Object).GetType.Name
            If leadingPR IsNot Nothing Then
                If TypeOf sk1 Is Piping.Sketches.RiserManifoldSketch Then
                    Dim rmSk1 As Piping.Sketches.RiserManifoldSketch = sk1
                    ' For a boiler-room manifold, the connection starts at the manifold's next
                    ' secondary outlets for this route instead of its primary points; other
                    ' manifolds keep the primary points.
                    If rmSk1.Manifold.ModelTable.ManifoldType = VelmeMex.Piping.Products.TypeOfManifold.BoilerRoomManifold Then
                        p1 = rmSk1.GetNextSecondarySupplyPoint(leadingPR)
                        p2 = rmSk1.GetNextSecondaryReturnPoint(leadingPR)
                    End If
                ElseIf typeSk1.Contains("HeatGeneratorRiserSketch") Then
                    ' A copy of p1 is handed to the label routine, so p1 itself is not passed in.
                    Dim spp As gPoint = New gPoint(p1)
                    figures.AddRange(Riser.GetPipeRouteDataFigures(Document, spp, leadingPR))
                    ' The supply marker is labelled with the route's destination element name, or
                    ' Nothing when the route has no destination.
                    PR1 = leadingPR?.ToElement?.Name
                End If
            End If

            Dim cp = colSk.GetConnectionPoints(p1, p2)
            ' Without connection points nothing more is drawn, but any route labels already
            ' collected are still returned.
            If cp Is Nothing Then Return figures

            Dim pc1 As gPoint = cp.A
            Dim pc2 As gPoint = cp.B

            ''if leadingPR is nothing then are goint to draw a detail of routes headers
            If leadingPR Is Nothing Then
                If TypeOf sk1 Is Piping.Sketches.RiserManifoldSketch Then
                    Dim rmSk1 As Piping.Sketches.RiserManifoldSketch = sk1
                    ' The incoming-route label is placed to the right of the column supply point
                    ' by twice DX_H1_R1, and PR1 takes the name of the route's source element.
                    Dim pd As New gPoint(pc1)
                    pd.x += _Project.RiserSettings.DX_H1_R1 * 2

                    If rmSk1.Manifold.IncomingPipeRoute IsNot Nothing Then
                        figures.AddRange(Riser.GetPipeRouteDataFigures(Document, pd, rmSk1.Manifold.IncomingPipeRoute))
                        PR1 = rmSk1.Manifold.IncomingPipeRoute.FromElement?.Name
                    End If
                End If
            End If

            ' Each side is drawn only when both its column point and its sketch point exist.
            If pc1 IsNot Nothing AndAlso p1 IsNot Nothing Then
                ' 1.5π is 270 degrees, passed as the polyline's direction argument together with
                ' tg1.
                figures.Add(GetPolylineConnection(pc1, p1, "H_SUPPLY", Math.PI * 1.5, tg1))
                figures.AddRange(GetDonutPlusFittingName(pc1, PR1, "H_SUPPLY"))
            End If
            If pc2 IsNot Nothing AndAlso p2 IsNot Nothing Then
                figures.Add(GetPolylineConnection(pc2, p2, "H_RETURN", Math.PI * 1.5, tg2))
                figures.AddRange(GetDonutPlusFittingName(pc2, PR2, "H_RETURN"))
            End If

            Return figures
        End Function

        ''' <summary>
        ''' Connects a child sketch to its parent. It picks a supply pair P1 to P11 and a return
        ''' pair P2 to P22 from the sketch types and route. It falls back to defaults when no supply
        ''' pair was found, adds route labels and a pump symbol, then draws each pair that has both
        ''' ends.
        ''' </summary>
        Protected Overrides Function ConnectSketches(skFather As Piping.Sketches.IRiserSketch, skChild As Piping.Sketches.IRiserSketch, leadingPR As Piping.Elements.PipeRoute) As Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim figures As New List(Of vdFigure)
            Dim P1 As gPoint = Nothing
            Dim P11 As gPoint = Nothing
            Dim P2 As gPoint = Nothing
            Dim P22 As gPoint = Nothing
            ' Default values for the GetPolylineConnection argument (2 for supply, 1 for return);
            ' the buffer tank case sets both to 0 and the fallback may replace tg1.
            Dim tg1 As Double = 2
            Dim tg2 As Double = 1
            Dim topPR1 As Boolean = False

            If leadingPR IsNot Nothing Then
                If TypeOf skFather Is Piping.Sketches.RiserManifoldSketch Then
                    Dim rmSk1 As Piping.Sketches.RiserManifoldSketch = skFather
                    ' A riser branch takes both supply and return from the manifold's next
                    ' secondary outlets for this route.
                    If leadingPR.RouteType = Piping.Elements.PipeRoute.RouteTypes.RiserBranch Then
                        P1 = skChild.PrimarySupplyPoint
                        P11 = rmSk1.GetNextSecondarySupplyPoint(leadingPR)
                        P2 = skChild.PrimaryReturnPoint
                        P22 = rmSk1.GetNextSecondaryReturnPoint(leadingPR)
                    Else
                        P1 = skChild.PrimarySupplyPoint
                        P11 = rmSk1.GetNextSecondarySupplyPoint(leadingPR)
                        ' Other route types always get a supply leg from here, but a return leg
                        ' only when the route loops through exactly one element.
                        If leadingPR.LoopElements.Count = 1 Then
                            P2 = skChild.PrimaryReturnPoint
                            P22 = rmSk1.GetNextSecondaryReturnPoint(leadingPR)
                        End If
                    End If
                ElseIf TypeOf skChild Is Piping.Sketches.RiserManifoldSketch AndAlso TypeOf skFather Is Piping.Sketches.RiserColumnSketch Then
                    Dim rmSk1 As Piping.Sketches.RiserManifoldSketch = skChild
                    ' Only a boiler-room manifold under a column gets points here; otherwise all
                    ' stay Nothing and the fallback below applies.
                    If rmSk1.Manifold.ModelTable.ManifoldType = VelmeMex.Piping.Products.TypeOfManifold.BoilerRoomManifold Then
                        P1 = skFather.PrimarySupplyPoint
                        P11 = rmSk1.GetNextSecondarySupplyPoint(leadingPR)
                        P2 = skFather.PrimaryReturnPoint
                        P22 = rmSk1.GetNextSecondaryReturnPoint(leadingPR)
                    End If
                ElseIf TypeOf skChild Is BufferTankRiserSketcher Then
                    ' A buffer tank connects its left primary points to the parent's primary
                    ' points, with both polyline arguments set to 0.
                    Dim tankSk As BufferTankRiserSketcher = skChild
                    P1 = tankSk.PrimaryLeftSupplyPoint
                    P2 = tankSk.PrimaryLeftReturnPoint
                    P11 = skFather.PrimarySupplyPoint
                    P22 = skFather.PrimaryReturnPoint
                    tg1 = 0
                    tg2 = 0
                End If
            End If

            ' The fallback runs whenever the supply pair is incomplete, including every call with
            ' no leading route.
            If P1 Is Nothing OrElse P11 Is Nothing Then
                If leadingPR IsNot Nothing AndAlso Not leadingPR.RouteType = Piping.Elements.PipeRoute.RouteTypes.RiserBranch Then
                    ' For a non-branch route, the route's source element is looked up in
                    ' _ElementSketches and used as a manifold sketch. Supply then runs from the
                    ' child's supply point to the parent's return point.
                    Dim rmSK As Piping.Sketches.RiserManifoldSketch = _ElementSketches(leadingPR.FromElement)
                    P1 = skChild.PrimarySupplyPoint
                    P11 = skFather.PrimaryReturnPoint

                    Dim pB2 As gPoint = rmSK.GetNextSecondaryReturnPoint(leadingPR)
                    ' tg1 becomes the vertical gap between the child supply point and the
                    ' manifold's next return outlet, e.g. y 40 and y 25 give 15.
                    If pB2 IsNot Nothing Then tg1 = Math.Abs(P1.y - pB2.y)

                    ' Only the last element of the route's loop connects its return back to the
                    ' manifold.
                    If leadingPR.LoopElements.LastItem Is skChild.Element Then
                        P2 = skChild.PrimaryReturnPoint
                        P22 = rmSK.GetNextSecondaryReturnPoint(leadingPR)
                    End If

                Else
                    ' Default case: child primary supply and return join the parent's primary
                    ' supply and return.
                    P1 = skChild.PrimarySupplyPoint
                    P11 = skFather.PrimarySupplyPoint
                    P2 = skChild.PrimaryReturnPoint
                    P22 = skFather.PrimaryReturnPoint
                End If

            End If

            If leadingPR IsNot Nothing Then
                Select Case True
                    Case TypeOf skChild Is Piping.Sketches.RiserManifoldSketch
                        'manifold
                        Dim pd As gPoint = New gPoint(skChild.PrimarySupplyPoint)
                        pd.x += 2
                        figures.AddRange(Riser.GetPipeRouteDataFigures(Document, pd, leadingPR))
                    Case TypeOf skChild Is BufferTankRiserSketcher
                        Dim trSK As BufferTankRiserSketcher = skChild
                        Dim pd As New gPoint(trSK.PrimaryLeftSupplyPoint)
                        ' A buffer tank child gets a vertical route label 30 units below its left
                        ' supply point.
                        pd.y -= 30
                        figures.AddRange(Riser.GetPipeRouteDataFiguresVertical(Document, pd, leadingPR))
                End Select

                ' Only the first circulator pump of the route is drawn, with its name above its
                ' model name.
                If leadingPR.CirculatorPumps.Count > 0 Then
                    Dim PumpName As String = leadingPR.CirculatorPumps(0).Name
                    Dim PumpModel As String = leadingPR.CirculatorPumps(0).ModelName
                    Dim R As Integer = 3
                    topPR1 = True
                    If P11 IsNot Nothing Then
                        ' With R = 3 the pump circle is centred 3 units right of P11, so it spans
                        ' P11.x to P11.x + 6. P11 is then moved 2R = 6 to the right, so the supply
                        ' line ends at the circle's far side.
                        Dim pr1 As New gPoint(P11.x + R, P11.y)
                        figures.AddRange(GetCirculatorPlusName(pr1, R, PumpName, PumpModel, "0"))
                        P11.x += 2 * R
                    End If
                End If
            End If


            If P1 IsNot Nothing AndAlso P11 IsNot Nothing Then
                figures.Add(GetPolylineConnection(P1, P11, "H_SUPPLY", Math.PI * 1.5, tg1))
            End If
            If P2 IsNot Nothing AndAlso P22 IsNot Nothing Then
                figures.Add(GetPolylineConnection(P2, P22, "H_RETURN", Math.PI * 1.5, tg2))
            End If


            Return figures
        End Function

        ''' <summary>
        ''' Get Hydraulic Diagram Symbol of a pump at point p0 with text2 at P(0,r+2) and text1 at P(0,r+5)
        ''' </summary>
        Public Function GetCirculatorPlusName(p0 As gPoint, R As Double, text1 As String, text2 As String, sLayer As String) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure)
            ' Vertices on the circle at 0°, 120° and 240° form an equilateral triangle inscribed
            ' in the pump circle, with one vertex pointing along +x.
            Dim p1 = p0.Polar(0, R)
            Dim p2 = p0.Polar(Math.PI * 2 / 3, R)
            Dim p3 = p0.Polar(Math.PI * 4 / 3, R)

            ' Circle and triangle are drawn on the H_SUPPLY layer, the triangle red, closed and
            ' solid.
            figures.Add(Document.CreateCircle(False, -2, 0, "H_SUPPLY", p0, R))
            figures.Add(Document.CreatePline(False, -2, 0, "H_SUPPLY", {p1, p2, p3}, Geometry.Polyline.ClosedFlagArgument.Closed, True, System.Drawing.Color.Red, Drawings.Constants.LineTypes.SOLID, 1, ""))
            ' Both texts are centred horizontally and top-aligned at height 2, stacked above the
            ' symbol at R+2 and R+5 along 90 degrees.
            figures.Add(Document.CreateText(False, text2, p0.Polar(Math.PI / 2, R + 2), 2, 0, -2, VectorDraw.Professional.Constants.VdConstHorJust.VdTextAlignCENTER, VectorDraw.Professional.Constants.VdConstVerJust.VdTextAlignTOP, "TEXT", 0))
            figures.Add(Document.CreateText(False, text1, p0.Polar(Math.PI / 2, R + 5), 2, 0, -2, VectorDraw.Professional.Constants.VdConstHorJust.VdTextAlignCENTER, VectorDraw.Professional.Constants.VdConstVerJust.VdTextAlignTOP, "TEXT", 0))

            Return figures
        End Function

        ''' <summary>
        ''' Builds up to three sections (main routes, loop circuits, underfloor circuits), each a
        ''' header table followed by a content table, stacked downward in one block. A section with
        ''' no routes is left out entirely.
        ''' </summary>
        Protected Overrides Function AddListOfPipeRoutes(document As Drawings.Document, pIns As gPoint) As vdInsert
            Dim bl As New vdBlock
            bl.Name = "TablePipeRoutesList"

            ' Seventeen widths, matching the 17 header columns and the first dimension of
            ' PIPE_CONTENTS (upper bound 16).
            Dim ColsWidth() As Double = {8, 15, 15, 15, 45, 15, 15, 15, 15, 15, 15, 15, 15, 15, 15, 15, 15}
            Dim ColsMinWidth() As Double = Nothing
            Dim ColsJust() As Drawings.Constants.Justify = Nothing

            Dim uom_length = UnitConverter.GetUnitDescription(_Project.Units.Unit_Length, True)
            Dim uom_watflowrate = UnitConverter.GetUnitDescription(_Project.Units.Unit_WaterFlowRate, True)
            Dim uom_velocity = UnitConverter.GetUnitDescription(_Project.Units.Unit_Velocity, True)
            Dim uom_frictionRate = UnitConverter.GetUnitDescription(_Project.Units.Unit_FrictionLoss, True)
            Dim uom_pressure = UnitConverter.GetUnitDescription(_Project.Units.Unit_WaterPressureDrop, True)

            ' The same headers serve all three sections; only the title passed to GetTableBlock
            ' changes.
            Dim Headers(,) As String = {{_Strings.LocalizedString("No"), "", "", ""},
                                        {_Strings.LocalizedString("Branch"), "", "", ""},
                                        {_Strings.LocalizedString("Node1"), "", "", ""},
                                        {_Strings.LocalizedString("Node2"), "", "", ""},
                                        {_Strings.LocalizedString("Pipe"), "", "", ""},
                                        {_Strings.LocalizedString("Length"), "", "(L)", uom_length},
                                        {_Strings.LocalizedString("FlowRate"), "", "(G)", uom_watflowrate},
                                        {_Strings.LocalizedString("Velocity"), "", "(V)", uom_velocity},
                                        {_Strings.LocalizedString("Friction"), _Strings.LocalizedString("Losses"), "(r)", uom_frictionRate},
                                        {_Strings.LocalizedString("Fittings"), _Strings.LocalizedString("Zeta"), "(Σζ)", ""},
                                        {_Strings.LocalizedString("PressureDrop"), _Strings.LocalizedString("Friction"), "(R=r*L)", uom_pressure},
                                        {_Strings.LocalizedString("PressureDrop"), _Strings.LocalizedString("Fittings"), "(Z1)", uom_pressure},
                                        {_Strings.LocalizedString("PressureDrop"), _Strings.LocalizedString("Valves"), "(Z2)", uom_pressure},
                                        {_Strings.LocalizedString("PressureDrop"), _Strings.LocalizedString("Balancing"), "(Z3,FO)", uom_pressure},
                                        {_Strings.LocalizedString("PressureDrop"), _Strings.LocalizedString("Balancing"), "(Z3,bal)", uom_pressure},
                                        {_Strings.LocalizedString("PressureDrop"), _Strings.LocalizedString("Total"), "(Δp,FO)", uom_pressure},
                                        {_Strings.LocalizedString("PressureDrop"), _Strings.LocalizedString("Total"), "(Δp,bal)", uom_pressure}}
            Dim pMin As gPoint = New gPoint(0, 0)
            Dim table As vdBlock
            Dim insTable As vdInsert
            '******   GET MAINS PIPEROUTES

            Dim lstPR As IList(Of Heating.Elements.PipeRoute) = GetProjectMainPipeRoutes()
            ' The cursor moves to the lower-left of each inserted table, so each content table
            ' sits directly under its header.
            If lstPR.Count > 0 Then
                table = VelmeMex.Drawings.Blocks.GetTableBlock(document.vdDoc, _Strings.LocalizedString("ListOfPipeBranches"), Headers, ColsWidth, ColsMinWidth, 4, 2)
                table.Name = "TablePipeRoutesList_header1"
                insTable = VelmeMex.Drawings.Blocks.AddInsertIntoBlock(document.vdDoc, table, bl, pMin)
                pMin = insTable.BoundingBox.Min

                Dim iRow As Integer = 0
                ' One column slot per header column and one row per route.
                Dim PIPE_CONTENTS(,) As String = New String(16, lstPR.Count - 1) {}
                For Each p As Heating.Elements.PipeRoute In lstPR
                    ' Row numbers are one-based and restart at 1 in each section.
                    PIPE_CONTENTS(0, iRow) = $"{iRow + 1}"
                    PIPE_CONTENTS(1, iRow) = p.Name
                    PIPE_CONTENTS(2, iRow) = p.Node1Name
                    PIPE_CONTENTS(3, iRow) = p.Node2Name
                    PIPE_CONTENTS(4, iRow) = p.Model.Name
                    ' Numeric cells use two decimals, e.g. 3.14159 shows as 3.14.
                    PIPE_CONTENTS(5, iRow) = $"{p.Length:N2}"
                    PIPE_CONTENTS(6, iRow) = $"{p.G:N2}"
                    PIPE_CONTENTS(7, iRow) = $"{p.V:N2}"
                    PIPE_CONTENTS(8, iRow) = $"{p.R:N2}"
                    PIPE_CONTENTS(9, iRow) = $"{p.Fittings_zeta:N2}"
                    PIPE_CONTENTS(10, iRow) = $"{p.TubeR:N2}"
                    PIPE_CONTENTS(11, iRow) = $"{p.Z1:N2}"
                    PIPE_CONTENTS(12, iRow) = $"{p.Z2:N2}"
                    PIPE_CONTENTS(13, iRow) = $"{p.Z3_FO:N2}"
                    PIPE_CONTENTS(14, iRow) = $"{p.Z3_BAL:N2}"
                    PIPE_CONTENTS(15, iRow) = $"{p.PD_FO:N2}"
                    PIPE_CONTENTS(16, iRow) = $"{p.PD_BAL:N2}"

                    iRow += 1
                Next


                ' Content tables have an empty title and the same column widths as their header,
                ' so the values line up under it.
                table = VelmeMex.Drawings.Blocks.GetTableBlock(document.vdDoc, "", PIPE_CONTENTS, ColsWidth, ColsMinWidth, 4, 2)
                table.Name = "TablePipeRoutesList_Contents1"
                insTable = VelmeMex.Drawings.Blocks.AddInsertIntoBlock(document.vdDoc, table, bl, pMin)
                pMin = insTable.BoundingBox.Min
                ' Leaves a 5-unit gap before the next section's header.
                pMin.y -= 5
            End If


            '******   GET LOOPS PIPEROUTES

            Dim lstLoopPR As Generic.List(Of Heating.Elements.PipeRoute) = GetProjectLoopPipeRoutes()
            If lstLoopPR.Count > 0 Then
                table = VelmeMex.Drawings.Blocks.GetTableBlock(document.vdDoc, _Strings.LocalizedString("ListOfPipeLoops"), Headers, ColsWidth, ColsMinWidth, 4, 2)
                table.Name = "TablePipeRoutesList_header2"
                insTable = VelmeMex.Drawings.Blocks.AddInsertIntoBlock(document.vdDoc, table, bl, pMin)
                pMin = insTable.BoundingBox.Min

                Dim iRow As Integer = 0
                Dim PIPE_CONTENTS(,) As String = New String(16, lstLoopPR.Count - 1) {}
                For Each p As Heating.Elements.PipeRoute In lstLoopPR
                    PIPE_CONTENTS(0, iRow) = $"{iRow + 1}"
                    PIPE_CONTENTS(1, iRow) = p.Name
                    PIPE_CONTENTS(2, iRow) = p.Node1Name
                    PIPE_CONTENTS(3, iRow) = p.Node2Name
                    PIPE_CONTENTS(4, iRow) = p.Model.Name
                    PIPE_CONTENTS(5, iRow) = $"{p.Length:N2}"
                    PIPE_CONTENTS(6, iRow) = $"{p.G:N2}"
                    PIPE_CONTENTS(7, iRow) = $"{p.V:N2}"
                    PIPE_CONTENTS(8, iRow) = $"{p.R:N2}"
                    PIPE_CONTENTS(9, iRow) = $"{p.Fittings_zeta:N2}"
                    PIPE_CONTENTS(10, iRow) = $"{p.TubeR:N2}"
                    PIPE_CONTENTS(11, iRow) = $"{p.Z1:N2}"
                    PIPE_CONTENTS(12, iRow) = $"{p.Z2:N2}"
                    PIPE_CONTENTS(13, iRow) = $"{p.Z3_FO:N2}"
                    PIPE_CONTENTS(14, iRow) = $"{p.Z3_BAL:N2}"
                    PIPE_CONTENTS(15, iRow) = $"{p.PD_FO:N2}"
                    PIPE_CONTENTS(16, iRow) = $"{p.PD_BAL:N2}"
                    iRow += 1
                Next

                table = VelmeMex.Drawings.Blocks.GetTableBlock(document.vdDoc, "", PIPE_CONTENTS, ColsWidth, ColsMinWidth, 4, 2)
                table.Name = "TablePipeRoutesList_Contents2"
                insTable = VelmeMex.Drawings.Blocks.AddInsertIntoBlock(document.vdDoc, table, bl, pMin)
                pMin = insTable.BoundingBox.Min
                pMin.y -= 5
            End If

            '******   GET UFH PIPEROUTES
            Dim lstUFHPR As Generic.List(Of Heating.Elements.PipeRoute) = GetProjectUFHPipeRoutes()
            If lstUFHPR.Count > 0 Then
                table = VelmeMex.Drawings.Blocks.GetTableBlock(document.vdDoc, _Strings.LocalizedString("ListOfUnderFloorCircuits"), Headers, ColsWidth, ColsMinWidth, 4, 2)
                table.Name = "TablePipeRoutesList_header3"
                insTable = VelmeMex.Drawings.Blocks.AddInsertIntoBlock(document.vdDoc, table, bl, pMin)
                pMin = insTable.BoundingBox.Min

                Dim iRow As Integer = 0
                Dim PIPE_CONTENTS(,) As String = New String(16, lstUFHPR.Count - 1) {}
                For Each p As Heating.Elements.PipeRoute In lstUFHPR
                    PIPE_CONTENTS(0, iRow) = $"{iRow + 1}"
                    PIPE_CONTENTS(1, iRow) = p.Name
                    PIPE_CONTENTS(2, iRow) = p.Node1Name
                    PIPE_CONTENTS(3, iRow) = p.Node2Name
                    ' The null-conditional ?. makes an underfloor route without a model give a
                    ' Nothing cell.
                    PIPE_CONTENTS(4, iRow) = p.Model?.Name
                    PIPE_CONTENTS(5, iRow) = $"{p.Length:N2}"
                    PIPE_CONTENTS(6, iRow) = $"{p.G:N2}"
                    PIPE_CONTENTS(7, iRow) = $"{p.V:N2}"
                    PIPE_CONTENTS(8, iRow) = $"{p.R:N2}"
                    PIPE_CONTENTS(9, iRow) = $"{p.Fittings_zeta:N2}"
                    PIPE_CONTENTS(10, iRow) = $"{p.TubeR:N2}"
                    PIPE_CONTENTS(11, iRow) = $"{p.Z1:N2}"
                    PIPE_CONTENTS(12, iRow) = $"{p.Z2:N2}"
                    PIPE_CONTENTS(13, iRow) = $"{p.Z3_FO:N2}"
                    PIPE_CONTENTS(14, iRow) = $"{p.Z3_BAL:N2}"
                    PIPE_CONTENTS(15, iRow) = $"{p.PD_FO:N2}"
                    PIPE_CONTENTS(16, iRow) = $"{p.PD_BAL:N2}"
                    iRow += 1
                Next

                table = VelmeMex.Drawings.Blocks.GetTableBlock(document.vdDoc, "", PIPE_CONTENTS, ColsWidth, ColsMinWidth, 4, 2)
                table.Name = "TablePipeRoutesList_Contents3"
                ' This is the last section, so the cursor is not advanced.
                insTable = VelmeMex.Drawings.Blocks.AddInsertIntoBlock(document.vdDoc, table, bl, pMin)

            End If


            AddListOfPipeRoutes = document.CreateVDInsert(True, bl, pIns, "TEXT")
            bl = Nothing
        End Function

        ''' <summary>
        ''' A route counts as main when it has a source element, neither end is a stop-end fitting,
        ''' and it is neither a loop nor an underfloor circuit. The result is sorted by the Name
        ''' key.
        ''' </summary>
        Private Function GetProjectMainPipeRoutes() As IList(Of Heating.Elements.PipeRoute)
            Dim lst As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Heating.Elements.PipeRoute)

            For Each p As Heating.Elements.PipeRoute In _Project.PipeRoutes
                ' Routes without a source element are skipped; a missing destination simply fails
                ' the TypeOf test and does not exclude the route.
                If p.FromElement Is Nothing Then Continue For
                Dim isFromAFitting = TypeOf p.FromElement Is Piping.Elements.PipeFitting AndAlso DirectCast(p.FromElement, Piping.Elements.PipeFitting).Type = Piping.Elements.PipeFitting.FittingType.StopEnd
                Dim isToAFitting = TypeOf p.ToElement Is Piping.Elements.PipeFitting AndAlso DirectCast(p.ToElement, Piping.Elements.PipeFitting).Type = Piping.Elements.PipeFitting.FittingType.StopEnd
                If Not isFromAFitting AndAlso Not isToAFitting Then
                    Select Case p.RouteType
                        ' This empty Case excludes loop and underfloor circuits, which have their
                        ' own sections.
                        Case Piping.Elements.PipeRoute.RouteTypes.LoopCircuit, Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit
                        Case Else
                            lst.Add(p)
                    End Select
                End If

            Next
            lst.Sort("Name")
            Return lst
        End Function

        ''' <summary>
        ''' Loop circuits in project order, unsorted and without the stop-end filter used for main
        ''' routes.
        ''' </summary>
        Private Function GetProjectLoopPipeRoutes() As Generic.List(Of Heating.Elements.PipeRoute)
            Dim lst As New Generic.List(Of Heating.Elements.PipeRoute)

            For Each p As Heating.Elements.PipeRoute In _Project.PipeRoutes
                Select Case p.RouteType
                    Case Piping.Elements.PipeRoute.RouteTypes.LoopCircuit
                        lst.Add(p)
                End Select
            Next
            Return lst
        End Function

        ''' <summary>
        ''' Underfloor circuits in project order, unsorted and without the stop-end filter used for
        ''' main routes.
        ''' </summary>
        Private Function GetProjectUFHPipeRoutes() As Generic.List(Of Heating.Elements.PipeRoute)
            Dim lst As New Generic.List(Of Heating.Elements.PipeRoute)

            For Each p As Heating.Elements.PipeRoute In _Project.PipeRoutes
                Select Case p.RouteType
                    Case Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit
                        lst.Add(p)
                End Select
            Next
            Return lst
        End Function

    End Class

End Namespace
