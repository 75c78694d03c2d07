' Builds the riser-diagram sketch of one manifold. The constructor picks a drawing routine by
' manifold type, collects the resulting VectorDraw figures into a FiguresGroup and caches its
' bounding box. For apartment manifolds with outgoing routes it also adds a circuits table left of
' the cabinet. While drawing, the routines set the primary supply and return points and fill the
' secondary supply and return lists with one point per drawn drop. GetNextSecondarySupplyPoint and
' GetNextSecondaryReturnPoint later hand those points to pipe routes, either by the digits of a
' port name or by call order with per-route memory. TransformBy moves the figures, the box and
' these stored points together.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements.Closed
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Localization
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.dStructures
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports HorJust = VectorDraw.Professional.Constants.VdConstHorJust
Imports VerJust = VectorDraw.Professional.Constants.VdConstVerJust

Namespace Sketches

    Public Class RiserManifoldSketch
        Implements IRiserSketch

        Private Document As Drawings.Document
        Private RiserSettings As RiserSettings
        Public Manifold As Manifold
        ''' <summary>
        ''' Read only while the figures are built inside the constructor, so a value assigned after
        ''' construction does not change the drawn figures or the recorded points; it decides where
        ''' collectors and the cabinet are anchored.
        ''' </summary>
        Public Direction As DirectionToRiser
        ''' <summary>
        ''' Feeds dx_energy_meter, which opens a 20-unit gap and an energy-meter block in the
        ''' apartment supply header; like Direction it only matters during construction.
        ''' </summary>
        Public DrawEnergyMeter As Boolean = False
        Public Property PrimarySupplyPoint As gPoint = New gPoint(0, 0) Implements IRiserSketch.PrimarySupplyPoint
        Public Property PrimaryReturnPoint As gPoint = New gPoint(0, 0) Implements IRiserSketch.PrimaryReturnPoint
        Public Property PrimarySolarReturnPoint As gPoint = New gPoint(0, 0) Implements IRiserSketch.PrimarySolarReturnPoint
        ''' <summary>
        ''' Sanitary counters: each Get call increments its counter before use, so starting at -1
        ''' makes the first call return index 0.
        ''' </summary>
        Private _IndexOfDHWPoint As Integer = -1
        Private _IndexOfDCWPoint As Integer = -1
        ''' <summary>
        ''' Routes that already received a point in non-sanitary mode; a route's position here is
        ''' its point index, and the supply and return lookups share this list, so one route gets
        ''' supply and return points with the same index.
        ''' </summary>
        Private _ConnectedAlreadyRoutes As List(Of PipeRoute) = New List(Of PipeRoute)
        ''' <summary>
        ''' Filled in drawing order, one point per drop from left to right along the collector, so
        ''' index i belongs to the i-th drawn port.
        ''' </summary>
        Public SecondarySupplyPoints As List(Of gPoint) = New List(Of gPoint)
        Public SecondaryReturnPoints As List(Of gPoint) = New List(Of gPoint)
        ''' <summary>
        ''' Taken from the figures group in the constructor, recomputed after the circuits table is
        ''' added, and transformed together with the figures.
        ''' </summary>
        Private _BoundingBox As VectorDraw.Geometry.Box
        Private _FiguresGroup As FiguresGroup
        Private _Strings As LocalizedStrings

        Public Sub New(document As Drawings.Document, riserSettings As RiserSettings, manifold As Manifold, strings As LocalizedStrings)
            Me.Document = document
            Me.RiserSettings = riserSettings
            Me.Manifold = manifold
            Me._Strings = strings
            PrimarySupplyPoint = New gPoint(0, riserSettings.DY_H1_Level)
            ' The return start lies DX_H1_R1 right of and DY_H1_R1 below the supply start; for
            ' example, level 30, DX 5 and DY 3 give supply (0,30) and return (5,27). The cabinet
            ' routines read both points, and the boiler-room routine replaces the return point.
            PrimaryReturnPoint = PrimarySupplyPoint.Polar(0, riserSettings.DX_H1_R1).Polar(3 * Math.PI / 2, riserSettings.DY_H1_R1)
            Dim PTmp As gPoint = Nothing

            Dim lstFigures As List(Of vdFigure) = New List(Of vdFigure)
            ' PTmp is passed ByRef: the cabinet routine sets it to the cabinet corner, while the
            ' boiler-room routine leaves it Nothing.
            lstFigures.AddRange(CreateFigures(PTmp))
            _FiguresGroup = New FiguresGroup(Me, lstFigures)
            _BoundingBox = _FiguresGroup.GetBoundingBox(True)

            ' Only apartment manifolds with at least one outgoing route get the table, so
            ' CreateCircuitsTable always finds routes when it builds its content rows.
            If manifold.ManifoldType = TypeOfManifold.ApartmentManifold AndAlso manifold.OutgoingPipeRoutes.Count > 0 Then
                ' pTableStart is the start of the circuit table which is at the left of the cabinet
                ' PTmp is the extensions of the cabinet at left because of the offsets and model text
                Dim pTableStart As gPoint = New gPoint(_BoundingBox.UpperLeft)
                ' The table keeps the box's top edge as its y, while its x is half the cabinet
                ' corner's x; with DX_H1_R1 5 the corner sits at x 25, so the table starts at x
                ' 12.5.
                If Not PTmp Is Nothing Then
                    pTableStart.x = PTmp.x / 2
                End If
                _FiguresGroup.AddFigures(CreateCircuitsTable(pTableStart))
                _BoundingBox = _FiguresGroup.GetBoundingBox(True)
            End If
        End Sub

        ''' <summary>
        ''' Returns Nothing when no supply points were drawn or route is Nothing; otherwise it
        ''' chooses by port digits, by sanitary call order or by remembered route index.
        ''' </summary>
        Public Function GetNextSecondarySupplyPoint(route As PipeRoute) As gPoint
            If SecondarySupplyPoints.Count = 0 Then Return Nothing
            If route Is Nothing Then Return Nothing

            Dim Index As Integer

            If Manifold.Project.ApplicationID = IDs.ManifoldPortSelection AndAlso Not route.FromConnectionPort Is Nothing Then
                ' ManifoldPortSelection does not use heights or model names, so the digits of the port name
                ' select the correct point
                Dim N As Integer = Integer.Parse(KeepDigitPart(route.FromConnectionPort.Name))
                ' N counts from 1 and is clamped to the list size, so port "P12" with eight points
                ' returns the eighth. A name without digits makes KeepDigitPart return an empty
                ' string, which Integer.Parse rejects with a FormatException.
                If N > SecondarySupplyPoints.Count Then N = SecondarySupplyPoints.Count
                Return SecondarySupplyPoints(N - 1)
            Else
                If Manifold.IsSanitary Then
                    ' Sanitary manifolds ignore route identity and hand out points in call order.
                    ' The counter is never reset, so with three points successive calls return
                    ' indices 0, 1, 2, 0, 0 and so on.
                    _IndexOfDHWPoint += 1
                    Index = If(_IndexOfDHWPoint > SecondarySupplyPoints.Count - 1, 0, _IndexOfDHWPoint)
                Else
                    If route Is Nothing Then Return Nothing

                    ' A route keeps the index it first received, so repeated calls for the same
                    ' route return the same point; a new route takes the next free index.
                    Index = _ConnectedAlreadyRoutes.IndexOf(route)
                    If Index = -1 Then
                        _ConnectedAlreadyRoutes.Add(route)
                        Index = _ConnectedAlreadyRoutes.Count - 1
                    End If

                    ' Routes numbered beyond the drawn points all fall back to the first point.
                    If Index > SecondarySupplyPoints.Count - 1 Then Index = 0
                End If

                Return SecondarySupplyPoints(Index)
            End If
        End Function

        ''' <summary>
        ''' Mirrors GetNextSecondarySupplyPoint over the return list. It has its own sanitary
        ''' counter but shares _ConnectedAlreadyRoutes, so whichever method sees a route first fixes
        ''' its index for both.
        ''' </summary>
        Public Function GetNextSecondaryReturnPoint(route As PipeRoute) As gPoint
            If SecondaryReturnPoints.Count = 0 Then Return Nothing
            If route Is Nothing Then Return Nothing

            Dim Index As Integer

            If Manifold.Project.ApplicationID = IDs.ManifoldPortSelection AndAlso Not route.FromConnectionPort Is Nothing Then
                ' ManifoldPortSelection does not use heights or model names, so the digits of the port name
                ' select the correct point
                Dim N As Integer = Integer.Parse(KeepDigitPart(route.FromConnectionPort.Name))
                If N > SecondaryReturnPoints.Count Then N = SecondaryReturnPoints.Count
                Return SecondaryReturnPoints(N - 1)
            Else
                If Manifold.IsSanitary Then
                    _IndexOfDCWPoint += 1
                    ' Same wrap as the supply side: once the counter passes the last index, every
                    ' later call returns point 0.
                    Index = If(_IndexOfDCWPoint > SecondaryReturnPoints.Count - 1, 0, _IndexOfDCWPoint)
                Else
                    Index = _ConnectedAlreadyRoutes.IndexOf(route)
                    If Index = -1 Then
                        _ConnectedAlreadyRoutes.Add(route)
                        Index = _ConnectedAlreadyRoutes.Count - 1
                    End If

                    If Index > SecondaryReturnPoints.Count - 1 Then Index = 0
                End If

                Return SecondaryReturnPoints(Index)
            End If
        End Function

        ''' <summary>
        ''' Keeps only digit characters in their original order, so "Port 1-2" becomes "12"; with no
        ''' digits the result is an empty string.
        ''' </summary>
        Private Function KeepDigitPart(text As String) As String
            Dim chars As List(Of Char) = New List(Of Char)
            For Each c As Char In text
                If Char.IsDigit(c) Then chars.Add(c)
            Next
            If chars.Count = 0 Then Return String.Empty
            Return String.Concat(chars)
        End Function

        ''' <summary>
        ''' Creates the figures list and the second parameter, pTableStart which is the start of the circuit table which starts at the left of the cabinet
        ''' </summary>
        ''' <param name="pTableStart">The start point of circuits table</param>
        ''' <returns>List with the drawing figures</returns>
        Private Function CreateFigures(ByRef pTableStart As gPoint) As List(Of vdFigure)
            Dim Figures As List(Of vdFigure)

            ' Apartment, sanitary and custom-made manifolds share the cabinet layout and are the
            ' only types that set pTableStart; boiler-room manifolds use open headers without a
            ' cabinet, and any other type yields Nothing.
            Select Case Manifold.ManifoldType
                Case TypeOfManifold.ApartmentManifold, TypeOfManifold.SanitaryManifold, TypeOfManifold.CustomMadeManifold
                    Figures = CreateCabinetManifoldFigures(pTableStart)
                Case TypeOfManifold.BoilerRoomManifold
                    Figures = CreateBoilerRoomManifoldFigures()
                Case Else
                    Figures = Nothing
            End Select

            Return Figures
        End Function

        ''' <summary>
        ''' Lays a supply header, a return header 3 below it and, for each secondary port pair, a
        ''' supply branch with valve and pump and a return branch with valve, recording each branch
        ''' end as a secondary point.
        ''' </summary>
        Private Function CreateBoilerRoomManifoldFigures() As List(Of vdFigure)
            Dim Figures As List(Of vdFigure) = New List(Of vdFigure)

            Dim LayerHSupply As vdLayer = Document.vdDoc.Layers.FindName("H_SUPPLY")
            Dim LayerHReturn As vdLayer = Document.vdDoc.Layers.FindName("H_RETURN")
            Dim BlockEnergyMeter As vdBlock = Document.LoadBlock(BlockFullPath("_energy_meter"), "")
            Dim BlockAirReliefValve As vdBlock = Document.LoadBlock(BlockFullPath("_air_relief_valve"), "")
            Dim BlockValve As vdBlock = Document.LoadBlock(BlockFullPath("_valve"), "")
            Dim Block2WayMotorValve As vdBlock = Document.LoadBlock(BlockFullPath("_2way_motor_valve"), "")
            Dim BlockBalancingValve As vdBlock = Document.LoadBlock(BlockFullPath("_balancing_valve"), "")
            Dim BlockPump As vdBlock = Document.LoadBlock(BlockFullPath("_pump_left"), "")
            Dim dx_bet_vanes As Double = RiserSettings.DX_Bet_VANES
            Dim W_COLLECTOR As Double = RiserSettings.W_COLLECTOR
            Dim dy_bet_vanes As Double = RiserSettings.DX_Bet_VANES
            Dim W_Hcollector As Double = RiserSettings.W_COLLECTOR
            Dim dx_H1_R1 As Double = RiserSettings.DX_H1_R1
            Dim dy_H1_R1 As Double = RiserSettings.DY_H1_R1
            Dim DY_H1_Level As Double = RiserSettings.DY_H1_Level
            Dim dx_bet_vanes_half As Double = dy_bet_vanes / 2
            ' Boiler-room collectors grow by four vane spacings per extra pair. For example,
            ' DX_Bet_VANES 10 and three pairs give 2*5 + 2*10*4 = 90.
            Dim dx_collector As Double = 2 * dx_bet_vanes_half + (Manifold.SecondaryPortPairsCount - 1) * dy_bet_vanes * 4
            ' Supply Header
            Dim pH1 As gPoint = PrimarySupplyPoint
            ' From the primary supply point the header steps right by DX_H1_R1, 2, the collector
            ' length, 4, 5, 4, 5, the collector length again and 2, then rises 3 to the air-relief
            ' valve at pH12.
            Dim pH2 As gPoint = pH1.Polar(0, dx_H1_R1)
            Dim pH3 As gPoint = pH2.Polar(0, 2)
            Dim pH4 As gPoint = pH3.Polar(0, dx_collector)
            Dim pH5 As gPoint = pH4.Polar(0, 4)
            Dim pH6 As gPoint = pH5.Polar(0, 5)
            Dim pH7 As gPoint = pH6.Polar(0, 4)
            Dim pH92 As gPoint = pH7.Polar(0, 5)
            Dim pH10 As gPoint = pH92.Polar(0, dx_collector)
            Dim pH11 As gPoint = pH10.Polar(0, 2)
            Dim pH12 As gPoint = pH11.Polar(90 / 180 * Math.PI, 3)
            ' pT1 anchors the collector rectangle: pH92 when the riser lies to the right,
            ' otherwise pH10.
            Dim pT1 As gPoint = If(Direction = DirectionToRiser.Rightwards, pH92, pH10)

            ' This rectangle is not added to the figures; it serves as the geometric reference for
            ' the branch positions below, and the next statement adds an identical one. Both are
            ' shifted down 1.5, half their height of 3, so they straddle the header line.
            Dim rectSupply As vdRect = Document.CreateRectangle(False, "H_SUPPLY", PenColors.byLayer, pT1.Polar(3 * Math.PI / 2, 3 / 2), dx_collector, 3)
            Figures.Add(Document.CreateRectangle(False, "H_SUPPLY", PenColors.byLayer, pT1.Polar(3 * Math.PI / 2, 3 / 2), dx_collector, 3))
            Figures.Add(Document.CreateText(False, Manifold.Name, pH6.Polar(90 / 180 * Math.PI, 4), 2, 0.0, PenColors.byLayer, HorJust.vdTextHorLeft, VerJust.vdTextVerMid, "TEXT"))
            If Not Manifold.IncomingPipeRoute Is Nothing Then
                Dim p As gPoint = pH1.Polar(90 / 180 * Math.PI, 8)
            End If
            ' The segments leave gaps at pH4..pH5 and pH6..pH7, where the motor-valve and valve
            ' blocks are inserted.
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH1, pH3}))
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH3, pH4}))
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH5, pH6}))
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH7, pH92}))
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH10, pH11, pH12}))
            Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_air_relief_valve"), ""), pH12, 0.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
            Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_2way_motor_valve"), ""), pH4, 0.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
            Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_valve"), ""), pH6, 0.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))

            ' Return Header
            PrimaryReturnPoint = pH1.Polar(3 * Math.PI / 2, 3).Polar(0, dx_H1_R1)
            pH1 = PrimaryReturnPoint
            pH3 = pH1.Polar(0, 2)
            pH4 = pH3.Polar(0, dx_collector)
            pH5 = pH4.Polar(0, 4)
            ' Return pH3 has the same x as supply pH3, so pH3 + 9 + dx_collector puts the return
            ' valve directly under the supply valve at pH6.
            pH6 = pH3.Polar(0, 9 + dx_collector)
            pH7 = pH6.Polar(0, 4)
            pH92 = pH7.Polar(0, 5)
            ' Moves the collector anchor down with the return header so its rectangle sits 3 below
            ' the supply one.
            pT1 = pT1.Polar(3 * Math.PI / 2, 3)

            Figures.Add(Document.CreateRectangle(False, "H_RETURN", PenColors.byLayer, pT1.Polar(3 * Math.PI / 2, 3 / 2), dx_collector, 3))
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {pH1, pH3}))
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {pH3, pH6}))
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {pH7, pH92}))
            Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_valve"), ""), pH6, 0.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))

            Dim x As Double = 0
            For i As Integer = 0 To Manifold.SecondaryPortPairsCount - 1

                ' Branches are spaced by 0.2 of the collector length plus DX_H1_R1, and the first
                ' starts 0.2 of the collector length in from the reference rectangle's upper-left
                ' corner.
                x = i * (dx_collector * 0.2 + RiserSettings.DX_H1_R1)

                ' Supply
                Dim P1 As gPoint = rectSupply.BoundingBox.UpperLeft.Polar(0, dx_collector * 0.2 + x)
                Dim P2 As gPoint = P1.Polar(90 / 180 * Math.PI, 1)
                Dim P3 As gPoint = P2.Polar(90 / 180 * Math.PI, 4)
                Dim P4 As gPoint = P3.Polar(90 / 180 * Math.PI, 1)
                Dim P5 As gPoint = P4.Polar(90 / 180 * Math.PI, 4)
                Dim P6 As gPoint = P5.Polar(90 / 180 * Math.PI, 1)

                ' dx1 is the branch rise, 1+4+1+4+1 = 11. Each supply end is lifted a further 5.5
                ' per remaining pair, so with three pairs the ends rise an extra 11, 5.5 and 0,
                ' and the leftmost branch ends highest.
                Dim dx1 As Double = P1.Distance2D(P6)
                P6 = P6.Polar(90 / 180 * Math.PI, dx1 * 0.5 * (Manifold.SecondaryPortPairsCount - 1 - i))

                ' The first point is going to be used by the next BreakRoute to draw the route from primary to secondary flow points
                SecondarySupplyPoints.Add(P6)
                ' The gaps P2..P3 and P4..P5 hold the valve and the pump inserted below.
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {P1, P2}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {P3, P4}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {P5, P6}))
                Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_valve"), ""), P2, 90.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
                Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_pump_left"), ""), P5, -90.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))

                ' Return
                P1 = P1.Polar(0, RiserSettings.DX_H1_R1)
                P2 = P1.Polar(90 / 180 * Math.PI, 1)
                P3 = P2.Polar(90 / 180 * Math.PI, 4)
                P6 = P3.Polar(90 / 180 * Math.PI, 6)
                P6 = P6.Polar(90 / 180 * Math.PI, dx1 * 0.5 * (Manifold.SecondaryPortPairsCount - 1 - i) - RiserSettings.DX_H1_R1 / 2)
                ' The first point is going to be used by the next BreakRoute to draw the route from secondary to primary return points
                SecondaryReturnPoints.Add(P6)
                ' The gap P2..P3 holds the return valve.
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {P1, P2}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {P3, P6}))
                Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_valve"), ""), P2, 90.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
            Next
            Return Figures
        End Function

        ''' <summary>
        ''' Creates a list with the figures of cabinet riser
        ''' </summary>
        ''' <param name="p_cabinet">The start of cabinet, if return it is the left bottom of the extensions of cabinet (circuits table start + offsets + model texts) </param>
        '''<returns>The figures of manifold cabinet</returns>
        Private Function CreateCabinetManifoldFigures(ByRef p_cabinet As gPoint) As List(Of vdFigure)
            ' Draws the cabinet, the name and header texts and the data of incoming DHW and DCW
            ' routes, then delegates the headers according to NoOfHeaders. The hot header is drawn
            ' first, so supply points are recorded before return points.
            Dim Figures As List(Of vdFigure) = New List(Of vdFigure)

            ' Header
            Dim dx_bet_vanes As Double = RiserSettings.DX_Bet_VANES
            Dim dx_H1_R1 As Double = RiserSettings.DX_H1_R1
            Dim dy_H1_Level As Double = RiserSettings.DY_H1_Level
            Dim dx_bet_vanes_half As Double = dx_bet_vanes / 2
            ' dx_collector_hot skips missing hot ports. For example, DX_Bet_VANES 6, four pairs
            ' and one missing hot port give dx_collector 6+18 = 24 and dx_collector_hot 6+12 = 18.
            Dim dx_collector As Double = 2 * dx_bet_vanes_half + (Manifold.SecondaryPortPairsCount - 1) * dx_bet_vanes
            ' The collector of DHW, so we do not count the missing ports
            Dim dx_collector_hot As Double = 2 * dx_bet_vanes_half + (Manifold.SecondaryPortPairsCount - Manifold.NoOfMissingHotPorts - 1) * dx_bet_vanes
            Dim p0 As gPoint = PrimarySupplyPoint ' The start of the supply header
            Dim p0_R As gPoint = PrimaryReturnPoint ' The start of the return header

            ' Route data for incoming routes starts 1 right of the return start's x, at the supply
            ' height for DHW and at the return height for DCW.
            If Not Manifold.IncomingDHWPipeRoute Is Nothing Then Figures.AddRange(Riser.GetPipeRouteDataFigures(Document, New gPoint(p0_R.x + 1, p0.y), Manifold.IncomingDHWPipeRoute, 0))
            If Not Manifold.IncomingDCWPipeRoute Is Nothing Then Figures.AddRange(Riser.GetPipeRouteDataFigures(Document, New gPoint(p0_R.x + 1, p0_R.y), Manifold.IncomingDCWPipeRoute, 0))

            Dim p1 As gPoint = p0.Polar(0, dx_H1_R1)  ' 1 of H
            Dim p2 As gPoint = p1.Polar(0, 20)    ' 2 of H 
            ' Boundary box of Cabinet ## Cabinet ##
            Dim sx_cabinet As Double = dx_energy_meter + dx_collector + 4 + 5 + 4 + 5 + dx_collector_hot + 4
            ' sy==RiserH1_Level +2
            Dim sy_cabinet As Double = dy_H1_Level + 2 ' In case there is no incoming route then sy_cabinet = RiserH1_Level+ 2
            ' the corner of cabinet, left up corner in general and left bottom in the case of incoming route 
            p_cabinet = p2.Polar(3 * Math.PI / 2, dy_H1_Level - 5)
            Figures.Add(Document.CreateRectangle(False, "0", PenColors.byLayer, pT1:=p_cabinet, dx:=sx_cabinet, dy:=sy_cabinet))

            '''''''''' The text of manifold drawn HERE FOR EASY COODINATION '''''''''
            Dim pStart As gPoint = p_cabinet.Polar(90 / 180 * Math.PI, sy_cabinet + 6).Polar(0, sx_cabinet / 2)
            pStart.y = RiserSettings.DY_Text_Level
            Figures.Add(Document.CreateText(False, Manifold.Name, pStart, RiserSettings.DeviceNameTextHeight, 0, PenColors.byLayer, HorJust.vdTextHorMid, VerJust.vdTextVerMid, "TEXT"))

            ' The text of DHW
            pStart = pStart.Polar(3 * Math.PI / 2, 1.5 * RiserSettings.DevicePropertiesTextHeight)
            If Manifold.NoOfHeaders = ManifoldNoOfHeaders.Both Or Manifold.NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater Then Figures.Add(Document.CreateText(False, Manifold.DHWFullText, pStart, RiserSettings.DevicePropertiesTextHeight, 0, PenColors.red, HorJust.vdTextHorMid, VerJust.vdTextVerMid, "TEXT"))

            Dim Angle As Double = 0
            Dim xDirection As Double = 1
            If Direction = DirectionToRiser.Leftwards Then
                Angle = Math.PI
                xDirection = -1
            End If

            ' The text of DCW 
            pStart = pStart.Polar(3 * Math.PI / 2, 1.5 * RiserSettings.DevicePropertiesTextHeight)
            If Manifold.NoOfHeaders = ManifoldNoOfHeaders.Both Or Manifold.NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater Then Figures.Add(Document.CreateText(False, Manifold.DCWFullText, pStart, RiserSettings.DevicePropertiesTextHeight, 0, PenColors.green, HorJust.vdTextHorMid, VerJust.vdTextVerMid, "TEXT"))


            ' OneForHotWater draws only the supply header, OneForColdWater only the return header,
            ' and Both draws both.
            If Manifold.NoOfHeaders = ManifoldNoOfHeaders.Both Or Manifold.NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater Then Figures.AddRange(AddFiguresSupplyHeaderPlusValves(p0))
            If Manifold.NoOfHeaders = ManifoldNoOfHeaders.Both Or Manifold.NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater Then Figures.AddRange(AddFiguresReturnHeaderPlusValves(p0, p0_R))

            Return Figures

        End Function

        ''' <summary>
        ''' Draws the hot or supply header, the cabinet and one drop per existing hot port, and
        ''' appends one supply point per drop. The caller draws the name and header texts.
        ''' </summary>
        Private Function AddFiguresSupplyHeaderPlusValves(pH1 As gPoint) As List(Of vdFigure)
            Dim Figures As List(Of vdFigure) = New List(Of vdFigure)
            Dim dx_bet_vanes As Double = RiserSettings.DX_Bet_VANES
            Dim dx_H1_R1 As Double = RiserSettings.DX_H1_R1
            Dim dy_H1_R1 As Double = RiserSettings.DY_H1_R1
            Dim dy_H1_Level As Double = RiserSettings.DY_H1_Level
            Dim W_Hcollector As Double = RiserSettings.W_COLLECTOR
            Dim dx_bet_vanes_half As Double = dx_bet_vanes / 2 ' The half of distance between the pools
            Dim dx_collector As Double = 2 * dx_bet_vanes_half + (Manifold.SecondaryPortPairsCount - 1) * dx_bet_vanes
            Dim dx_collector_hot As Double = 2 * dx_bet_vanes_half + (Manifold.SecondaryPortPairsCount - Manifold.NoOfMissingHotPorts - 1) * dx_bet_vanes

            ' Supply Header
            Dim pH2 As gPoint = pH1.Polar(0, dx_H1_R1)
            ' From pH1 the header steps DX_H1_R1, 20, the meter gap, dx_collector, 4, 5, 4 and 5
            ' to the hot collector start pH92, then dx_collector_hot to pH10, 2 more, and 3 up to
            ' the air-relief valve.
            Dim pH3 As gPoint = pH2.Polar(0, 20)    ' 2 of H
            Dim pH4 As gPoint = pH3.Polar(0, dx_energy_meter)
            Dim pH5 As gPoint = pH4.Polar(0, dx_collector)
            Dim pH6 As gPoint = pH5.Polar(0, 4)
            Dim pH7 As gPoint = pH6.Polar(0, 5)
            Dim pH8 As gPoint = pH7.Polar(0, 4)
            Dim pH92 As gPoint = pH8.Polar(0, 5)

            ' pH10 The end of Supply Collector 
            Dim pH10 As gPoint = pH92.Polar(0, dx_collector_hot)
            Dim pH11 As gPoint = pH10.Polar(0, 2)
            Dim pH12 As gPoint = pH11.Polar(90 / 180 * Math.PI, 3)

            ' Boundary box of Cabinet ## Cabinet ##
            Dim sx_cabinet As Double = pH3.Distance2D(pH11) + 2
            ' sy==RiserH1_Level +2
            Dim sy_cabinet As Double = dy_H1_Level + 2 ' In case there is no incoming route then sy_cabinet = RiserH1_Level+ 2
            ' the corner of cabinet, left up corner in general and left bottom in the case of incoming route 
            Dim p_cabinet As gPoint = pH3.Polar(3 * Math.PI / 2, dy_H1_Level - 5)
            ' The beginning of supply header for sanitary is point at the center of the first circuit
            Dim pFirst As gPoint = pH92
            ' For a riser on the left, the collector is anchored at its end pH10 and the cabinet
            ' is moved one width to the left of pH3.
            If Direction = DirectionToRiser.Leftwards Then
                pFirst = pH10
                p_cabinet = p_cabinet.Polar(180 / 180 * Math.PI, sx_cabinet)
            End If

            ' ## Cabinet ##
            Figures.Add(Document.CreateRectangle(False, "0", PenColors.byLayer, pT1:=p_cabinet, dx:=sx_cabinet, dy:=sy_cabinet))

            Dim pSupply As gPoint
            If Not Manifold.IncomingPipeRoute Is Nothing Then pSupply = PrimarySupplyPoint.Polar(180 / 180 * Math.PI, RiserSettings.DX_Bet_FCU * 2 + RiserSettings.DX_H1_R1)

            ' The rectangle starts W_COLLECTOR/2 below its anchor so it straddles the header line.
            Figures.Add(Document.CreateRectangle(False, "H_SUPPLY", PenColors.byLayer, pT1:=pFirst.Polar(3 * Math.PI / 2, W_Hcollector / 2), dx:=dx_collector_hot, dy:=W_Hcollector))
            Figures.Add(Document.CreateText(False, If(Manifold.IsSanitary, "ZNX", "SUPPLY"), pFirst.Polar(0, dx_collector_hot / 2), 2, 0.0, PenColors.byLayer, HorJust.vdTextHorMid, VerJust.vdTextVerTop, "TEXT"))

            ' The first drop starts half a vane spacing right of the collector start and 1 below
            ' it, then steps down 5, 4, 5 and 4 past the valve positions. Its end is fixed at y
            ' -5, independent of the header height.
            Dim pH5_DHW As gPoint = pH92.Polar(0, dx_bet_vanes_half).Polar(3 * Math.PI / 2, 1)
            Dim pH6_DHW As gPoint = pH5_DHW.Polar(3 * Math.PI / 2, 5)
            Dim pH7_DHW As gPoint = pH6_DHW.Polar(3 * Math.PI / 2, 4)
            Dim pH8_DHW As gPoint = pH7_DHW.Polar(3 * Math.PI / 2, 5)
            Dim pH9_DHW As gPoint = pH8_DHW.Polar(3 * Math.PI / 2, 4)
            Dim pH10_DHW As gPoint = New gPoint(pH9_DHW.x, -5)
            Dim yEnd As Double = pH10_DHW.y

            Figures.Add(Document.CreateRectangle(False, "H_SUPPLY", PenColors.byLayer, pT1:=pH92.Polar(3 * Math.PI / 2, W_Hcollector / 2), dx:=dx_collector_hot, dy:=W_Hcollector))
            Figures.Add(Document.CreateText(False, If(Manifold.IsSanitary, "ZNX", "SUPPLY"), pH92.Polar(0, dx_collector_hot / 2), 2, 0.0, PenColors.byLayer, HorJust.vdTextHorMid, VerJust.vdTextVerTop, "TEXT"))

            ' Apartment manifolds leave gaps for the energy meter (pH3..pH4, zero wide without a
            ' meter), the motor valve (pH5..pH6) and the valve (pH7..pH8), and add an air-relief
            ' riser at the collector end; other cabinet types get one run to pH7 and one from pH8.
            If Manifold.ManifoldType = TypeOfManifold.ApartmentManifold Then
                ' #### Supply, hot water
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH1, pH3}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH4, pH5}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH6, pH7}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH8, pH92}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH10, pH11, pH12}))
                Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_air_relief_valve"), ""), pH12, 0.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))

                If DrawEnergyMeter Then Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_energy_meter"), ""), pH3, 0.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
                Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_2way_motor_valve"), ""), pH5, 0.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
            Else
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH1, pH7}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH8, pH92}))

            End If
            ' The header valve at pH7 is drawn for every cabinet type.
            Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_valve"), ""), pH7, 0.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))

            ' ## CIRCUIT VALVES DHW + BALANCING ##
            For i As Integer = 1 To Manifold.SecondaryPortPairsCount - Manifold.NoOfMissingHotPorts
                Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_valve"), ""), pH6_DHW, -90.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
                If Manifold.ManifoldType = TypeOfManifold.ApartmentManifold Then Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_balancing_valve"), ""), pH8_DHW, -90.0, 1.0, "H_SUPPLY", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
                ' Sanitary drops run straight on from pH7. Other types keep a gap pH8..pH9 for the
                ' balancing valve, which is inserted only for apartment manifolds.
                If Manifold.IsSanitary Then
                    Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH5_DHW, pH6_DHW}))
                    Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH7_DHW, pH10_DHW}))
                Else
                    Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH5_DHW, pH6_DHW}))
                    Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH7_DHW, pH8_DHW}))
                    Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_SUPPLY", {pH9_DHW, pH10_DHW}))
                End If
                SecondarySupplyPoints.Add(pH10_DHW)

                pH5_DHW = pH5_DHW.Polar(0, dx_bet_vanes)
                pH6_DHW = pH6_DHW.Polar(0, dx_bet_vanes)
                pH7_DHW = pH7_DHW.Polar(0, dx_bet_vanes)
                pH8_DHW = pH8_DHW.Polar(0, dx_bet_vanes)
                pH9_DHW = pH9_DHW.Polar(0, dx_bet_vanes)
                ' Each next drop is one vane spacing further right and its end 3 lower, so the
                ' ends fall at y -5, -8, -11 and so on.
                pH10_DHW = pH10_DHW.Polar(0, dx_bet_vanes).Polar(3 * Math.PI / 2, 3)
            Next

            Return Figures

        End Function

        ''' <summary>
        ''' pH1 is the supply start, used only to measure x positions along the header, and pR1 is
        ''' the primary return point where the header line ends.
        ''' </summary>
        Private Function AddFiguresReturnHeaderPlusValves(pH1 As gPoint, pR1 As gPoint) As List(Of vdFigure)
            Dim Figures As List(Of vdFigure) = New List(Of vdFigure)

            Dim dx_bet_vanes As Double = RiserSettings.DX_Bet_VANES
            Dim dx_H1_R1 As Double = RiserSettings.DX_H1_R1
            Dim dy_H1_R1 As Double = RiserSettings.DY_H1_R1
            Dim dy_H1_Level As Double = RiserSettings.DY_H1_Level
            Dim W_Hcollector As Double = RiserSettings.W_COLLECTOR
            Dim dx_bet_vanes_half As Double = dx_bet_vanes / 2 ' The half of distance between the pools
            Dim dx_collector As Double = 2 * dx_bet_vanes_half + (Manifold.SecondaryPortPairsCount - 1) * dx_bet_vanes
            Dim dx_collector_hot As Double = 2 * dx_bet_vanes_half + (Manifold.SecondaryPortPairsCount - Manifold.NoOfMissingHotPorts - 1) * dx_bet_vanes

            ' Return Header
            Dim pH2 As gPoint = pH1.Polar(0, dx_H1_R1)
            Dim pH3 As gPoint = pH2.Polar(0, 20)    ' 2 of H
            Dim pH4 As gPoint = pH3.Polar(0, dx_energy_meter)
            ' pH3 and pH4 drop by DY_H1_R1 to the return level, the same offset the constructor
            ' used for PrimaryReturnPoint.
            pH3 = pH3.Polar(3 * Math.PI / 2, dy_H1_R1)
            pH4 = pH4.Polar(3 * Math.PI / 2, dy_H1_R1)
            Dim pH42_ As gPoint = pH4.Polar(0, 5)
            Dim pH5_ As gPoint = pH42_.Polar(0, 4)
            Dim pH6_ As gPoint = pH5_.Polar(0, 5)
            ' Unlike the hot side, the return collector uses dx_collector, so it counts every port
            ' pair, including those missing on the hot side.
            Dim pHEnd_ As gPoint = pH6_.Polar(0, dx_collector)
            Dim pHEnd2_ As gPoint = pHEnd_.Polar(0, 2)
            Dim pAirRelief_ As gPoint = pHEnd2_.Polar(90 / 180 * Math.PI, 3)

            Figures.Add(Document.CreateRectangle(False, "H_RETURN", PenColors.byLayer, pT1:=pH6_.Polar(3 * Math.PI / 2, W_Hcollector / 2), dx:=dx_collector, dy:=W_Hcollector))
            Figures.Add(Document.CreateText(False, If(Manifold.IsSanitary, "ΚNX", "RETURN"), pH6_.Polar(0, dx_collector / 2), 2, 0.0, PenColors.byLayer, HorJust.vdTextHorMid, VerJust.vdTextVerTop, "TEXT"))

            ' Drops start half a vane spacing right of the collector start and 1 below it. The
            ' first end sits at y -7, and each later end is 3 lower.
            Dim pH7_ As gPoint = pH6_.Polar(0, dx_bet_vanes_half).Polar(3 * Math.PI / 2, 1)
            Dim pH8_ As gPoint = pH7_.Polar(3 * Math.PI / 2, 5)
            Dim pH9_ As gPoint = pH8_.Polar(3 * Math.PI / 2, 4)
            Dim yBottom As Integer = -6
            Dim pH10_ As gPoint = New gPoint(pH9_.x, yBottom - 1)

            ' One line joins the header valve back to the primary return point, so the return
            ' header has no meter or motor-valve gaps.
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {pH42_, pR1}))
            Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {pH5_, pH6_}))
            Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_valve"), ""), pH42_, 0.0, 1.0, "H_RETURN", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))

            ' The air-relief riser at the collector end is drawn only for apartment manifolds.
            If Manifold.ManifoldType = TypeOfManifold.ApartmentManifold Then
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {pHEnd_, pHEnd2_, pAirRelief_}))
                Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_air_relief_valve"), ""), pAirRelief_, 0.0, 1.0, "H_RETURN", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
            End If

            ' All SecondaryPortPairsCount drops are drawn, so when hot ports are missing the
            ' return list holds more points than the supply list.
            For i As Integer = 1 To Manifold.SecondaryPortPairsCount
                Figures.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_valve"), ""), pH8_, -90.0, 1.0, "H_RETURN", layoutName:="", dicAttributes:=Nothing, throwPropertyChanged:=True))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {pH7_, pH8_}))
                Figures.Add(Document.CreatePline(False, PenColors.byLayer, 0, "H_RETURN", {pH9_, pH10_}))

                SecondaryReturnPoints.Add(pH10_)
                pH7_ = pH7_.Polar(0, dx_bet_vanes)
                pH8_ = pH8_.Polar(0, dx_bet_vanes)
                pH9_ = pH9_.Polar(0, dx_bet_vanes)
                pH10_ = pH10_.Polar(0, dx_bet_vanes).Polar(3 * Math.PI / 2, 3)
            Next

            Return Figures


        End Function

        Private Function BlockFullPath(filename As String) As String
            Dim s As String = filename
            ' ".dwg" is appended unless the name already ends with it in any letter case, so
            ' "_valve" resolves "Blocks\Common\_valve.dwg" through the application's file lookup.
            If Not s.ToLowerInvariant.EndsWith(".dwg") Then s &= ".dwg"
            Return Applications.Application.Current.GetFile($"Blocks\Common\{s}")
        End Function

        ''' <summary>
        ''' Builds one block, named after the manifold Guid, that holds the manifold name, a header
        ''' table and a content table with one row per outgoing route, and returns a single insert
        ''' of it at pT1.
        ''' </summary>
        Private Function CreateCircuitsTable(pT1 As gPoint) As List(Of vdFigure)
            Dim Figures As List(Of vdFigure) = New List(Of vdFigure)
            Dim u As Units = Manifold.Project.Units
            ' text and rowvalues
            Dim rValues As String(,) = New String(,) {{"#", ""}, {_Strings.LocalizedString("Loop"), ""}, {"L", Units.GetUnitDescription(u.Unit_Length, True)}, {"G", Units.GetUnitDescription(u.Unit_CircuitWaterFlowRate, True)}, {"DN", ""}, {"kv", ""}, {"N", ""}}
            Dim cWidths As Double() = New Double() {5.0, 12, 12.0, 12.0, 25.0, 7.0, 7.0}
            Dim fontsize As Double() = Nothing
            Dim justify As Justify() = Nothing
            Dim TableBlock As vdBlock = Nothing
            ' The table will be created at the basis of vessel cabinet
            Dim bTable As vdBlock = New vdBlock With {.Name = $"{Manifold.Guid}#Circuits"}
            Dim pText As gPoint = New gPoint(pT1)
            ' The manifold name sits 1 above the table start.
            Blocks.AddTextToBlock(Document.vdDoc, bTable, Manifold.Name, pText.Polar(90 / 180 * Math.PI, 1), 1.5, 0.0, PenColors.byLayer, HorJust.vdTextHorLeft, VerJust.vdTextVerBase, "")
            TableBlock = Blocks.GetTableBlock(Document.vdDoc, $"{Manifold.Flat.Name}, {Manifold.Floor.Name}   " & _Strings.LocalizedString("%%TurnsOfRegulatingValves%%"), rValues, cWidths, fontsize, 3, 1.5, Nothing, justify, False, True, True)
            TableBlock.Name = $"{Manifold.Guid}#Circuits_header" ' This name does not matter
            Dim insert As vdInsert = Blocks.AddInsertIntoBlock(Document.vdDoc, TableBlock, bTable, pText)
            ' The content table is inserted at the header insert's minimum corner.
            pText = insert.BoundingBox.Min

            If Manifold.OutgoingPipeRoutes.Count > 0 Then
                ' ReDim without Preserve discards the header values and reshapes the array to 7 by
                ' route count; the first index stays the column and the second is the route.
                ReDim rValues(6, Manifold.OutgoingPipeRoutes.Count - 1)
                Dim iPipeNumber As Integer = 0
                For Each pr As PipeRoute In Manifold.OutgoingPipeRoutes
                    ' Row numbers start at 1. Length, kv and turns use two decimals and flow uses
                    ' one, all in the current culture's N format.
                    rValues(0, iPipeNumber) = (iPipeNumber + 1).ToString
                    rValues(1, iPipeNumber) = pr.Name
                    rValues(2, iPipeNumber) = pr.Length.ToString("N2")
                    rValues(3, iPipeNumber) = pr.G_loop.ToString("N1")
                    rValues(4, iPipeNumber) = pr.Model.Name
                    rValues(5, iPipeNumber) = pr.Valve_kv_Balanced.ToString("N2")
                    rValues(6, iPipeNumber) = pr.Valve_Turns_Balanced.ToString("N2")
                    iPipeNumber += 1
                Next

                TableBlock = Blocks.GetTableBlock(Document.vdDoc, "", rValues, cWidths, fontsize, 3, 1.5, Nothing, justify, True, True, True)
                TableBlock.Name = $"{Manifold.Guid.ToString}#Circuits_content" ' This names does not matter
                Blocks.AddInsertIntoBlock(Document.vdDoc, TableBlock, bTable, pText)
            End If

            ' The whole block is inserted once at pT1, so the table moves as a single figure
            ' within the group.
            Dim miniInsert As vdInsert = Document.CreateVDInsert(False, bTable, pT1)
            Figures.Add(miniInsert)
            Return Figures
        End Function

        Private ReadOnly Property dx_energy_meter As Double
            Get
                ' Width of the energy-meter gap in the supply header and the cabinet: 20 when
                ' DrawEnergyMeter is set, otherwise 0.
                Return If(DrawEnergyMeter, 20, 0)
            End Get
        End Property

        Public ReadOnly Property Element As Architectural.Elements.Element Implements IRiserSketch.Element
            Get
                Return Manifold
            End Get
        End Property

        Public ReadOnly Property Sketch As FiguresGroup Implements IRiserSketch.Sketch
            Get
                Return _FiguresGroup
            End Get
        End Property

        Public ReadOnly Property BoundingBox As VectorDraw.Geometry.Box Implements IRiserSketch.BoundingBox
            Get
                Return _BoundingBox
            End Get
        End Property

        ''' <summary>
        ''' Applies one matrix to the box, the figures and the stored primary and secondary points,
        ''' so points handed out later by the Get methods match the moved drawing.
        ''' </summary>
        Public Sub TransformBy(Matrix As Matrix) Implements IRiserSketch.TransformBy
            _BoundingBox.TransformBy(Matrix)
            _FiguresGroup.TransformBy(Matrix, True)
            Matrix.TransformRefPt(PrimarySupplyPoint)
            Matrix.TransformRefPt(PrimaryReturnPoint)

            For Each P As gPoint In SecondarySupplyPoints
                Matrix.TransformRefPt(P)
            Next

            For Each P As gPoint In SecondaryReturnPoints
                Matrix.TransformRefPt(P)
            Next
        End Sub
    End Class

End Namespace
