' Describes one air-diffuser product model and turns it into drawings and connection points. The
' model holds face, dumper and plenum dimensions, a flow-dependent technical-data table and plenum
' connections, and builds 2D plan and elevation figures and 3D VectorDraw figures from them.
' Dimensions live in TDoubleU fields behind Double properties, and the drawing code scales them by
' 1/1000 around the shared Center point. GetModel3DFigures picks one face builder by the table's
' DiffuserType, then optionally adds the plenum box and the ports from the ConnectionSpigots
' properties. The interpolation functions read TechnicalData in stored order and expect ascending
' Q. Anything that reads AirDiffuserTable needs the inherited Table to be set first.
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products.ModelConnection
Imports VelmeMex.Heating.Products.Util
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.HelperMethods


Imports VectorDraw.Professional.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Namespace Products
    Public Class AirDiffuserModel
        Inherits VelmeMex.Products.Model

        ''' <summary>
        ''' Blade cross-section for the linear, rectangular and round blade loops: BladeHeight is
        ''' the box height and BladeThickness its width. Both are already in the 1/1000-scaled units
        ''' the 3D builders work in, so they are never divided again.
        ''' </summary>
        Private ReadOnly BladeHeight As Double = 0.02
        Private ReadOnly BladeThickness As Double = 0.002

        ''' <summary>
        ''' Each dimension is wrapped in a TDoubleU, and the matching public property reads and
        ''' writes its Value. Every drawing method divides these values by 1000 before building
        ''' geometry.
        ''' </summary>
        Private ReadOnly _STOMIO_L As New TDoubleU(0, 2001, "L1", "N1")
        Private ReadOnly _STOMIO_W As New TDoubleU(0, 2001, "D1", "N1")
        Private ReadOnly _STOMIO_H As New TDoubleU(30, 2001, "H1", "N1")
        Private ReadOnly _STOMIO_Diam As New TDoubleU(0, 2001, "ØD1", "N1")
        Private ReadOnly _KG As New TDoubleU(0, 1101, "W", "N1")
        Private ReadOnly _HOLE_L As New TDoubleU(0, 2001, "L", "N1")
        Private ReadOnly _HOLE_H As New TDoubleU(0, 2001, "H", "N1")
        Private ReadOnly _HOLE_Diam As New TDoubleU(0, 2001, "ØD", "N1")
        Private ReadOnly _DUMPER_H As New TDoubleU(30, 2001, "H2", "N1")
        Private ReadOnly _PLENUM_L As New TDoubleU(0, 2001, "L3", "N1")
        Private ReadOnly _PLENUM_D As New TDoubleU(100, 2001, "D3", "N1")
        Private ReadOnly _PLENUM_H As New TDoubleU(150, 2001, "H3", "N1")
        Private ReadOnly _PLENUM_Diam As New TDoubleU(150, 2001, "ØD3", "N1")
        ''' <summary>
        ''' Not ReadOnly because the TechnicalData setter can replace the whole list. The
        ''' interpolation functions read rows in stored order, so the list must be kept in ascending
        ''' Q.
        ''' </summary>
        Private _TechnicalData As New TList(Of AirDiffuserTechnicalDataRow)
        ''' <summary>
        ''' The reference is fixed, but Connections hands out this same instance, so callers edit it
        ''' in place. The non-linear, disk-valve and ConnectionPorts builders iterate it in order,
        ''' and the first two number ports from 1.
        ''' </summary>
        Private ReadOnly _Connections As New TList(Of ModelConnection)
        ''' <summary>
        ''' Common origin of all figures; builders derive offset points from it with PolarUp,
        ''' PolarDown, Polar and WithExtraZ.
        ''' </summary>
        Private ReadOnly Center As New Point(0, 0, 0, -1, -1)

        ''' <summary>
        ''' Sets the view unit of the stomio length and width to the dimension unit, then passes the
        ''' same units object to every technical-data row so each row updates itself. The other
        ''' dimension fields keep the view unit they already had.
        ''' </summary>
        Public Sub UpdateViewUnits(units As Units)
            With units
                _STOMIO_L.ViewUnit = .Unit_Dimensions
                _STOMIO_W.ViewUnit = .Unit_Dimensions
                TechnicalData.ToList.ForEach(Sub(row) row.UpdateViewUnits(units))
            End With
        End Sub

#Region " Properties "
        ''' <summary>Returns or sets the AirDiffuserTable</summary>
        Public Property AirDiffuserTable() As AirDiffuserTable
            Get
                ' Typed view of the inherited Table member. Diffuser type, shapes, colours, blade
                ' pitch and border width all come from here, so Table must be assigned before any
                ' drawing or port code runs.
                Return Table
            End Get
            Set(ByVal _Value As AirDiffuserTable)
                Table = _Value
            End Set
        End Property

        ''' <summary>Returns or sets the holes length</summary>
        Public Property HOLE_L() As Double
            Get
                Return _HOLE_L.Value
            End Get
            Set(ByVal _Value As Double)
                _HOLE_L.Value = _Value
            End Set
        End Property

        ''' <summary>Returns or sets the holes height</summary>
        Public Property HOLE_H() As Double
            Get
                Return _HOLE_H.Value
            End Get
            Set(ByVal _Value As Double)
                _HOLE_H.Value = _Value
            End Set
        End Property

        ''' <summary>Returns or sets the holes diameter</summary>
        Public Property HOLE_Diam() As Double
            Get
                Return _HOLE_Diam.Value
            End Get
            Set(ByVal _Value As Double)
                _HOLE_Diam.Value = _Value
            End Set
        End Property

        ''' <summary>Returns or sets the stomio length</summary>
        Public Property STOMIO_L() As Double
            Get
                Return _STOMIO_L.Value
            End Get
            Set(ByVal _Value As Double)
                _STOMIO_L.Value = _Value
            End Set
        End Property

        ''' <summary>Returns or sets the stomio width</summary>
        Public Property STOMIO_W() As Double
            Get
                Return _STOMIO_W.Value
            End Get
            Set(ByVal _Value As Double)
                _STOMIO_W.Value = _Value
            End Set
        End Property

        ''' <summary>Returns or sets the stomio height</summary>
        Public Property STOMIO_H() As Double
            Get
                Return _STOMIO_H.Value
            End Get
            Set(ByVal _Value As Double)
                _STOMIO_H.Value = _Value
            End Set
        End Property

        ''' <summary>
        ''' Diameter counterpart of STOMIO_L and STOMIO_W. It is used for round faces, swirl
        ''' cylinders, disk valves, the 2D circle and the disk-valve port footprint.
        ''' </summary>
        Public Property STOMIO_Diam() As Double
            Get
                Return _STOMIO_Diam.Value
            End Get
            Set(ByVal _Value As Double)
                _STOMIO_Diam.Value = _Value
            End Set
        End Property

        ''' <summary>Returns or sets the diffuser weight</summary>
        Public Property KG() As Double
            Get
                Return _KG.Value
            End Get
            Set(ByVal _Value As Double)
                _KG.Value = _Value
            End Set
        End Property

        ''' <summary>
        ''' Height of the dumper section that sits on top of the stomio. Builders skip the dumper
        ''' when this is 0, and STOMIO_H + DUMPER_H is the base height of every plenum and plenum
        ''' port.
        ''' </summary>
        Public Property DUMPER_H() As Double
            Get
                Return _DUMPER_H.Value
            End Get
            Set(ByVal _Value As Double)
                _DUMPER_H.Value = _Value
            End Set
        End Property

        ''' <summary>
        ''' Plenum length for rectangular plenums. Linear models draw their 3D plenum with
        ''' stomio_length_m instead, but ConnectionSpigotsforLinearModel still centres its spigots
        ''' on PLENUM_L.
        ''' </summary>
        Public Property PLENUM_L() As Double
            Get
                Return _PLENUM_L.Value
            End Get
            Set(ByVal _Value As Double)
                _PLENUM_L.Value = _Value
            End Set
        End Property

        ''' <summary>
        ''' Plenum depth, used for rectangular plenum footprints; its half is the across-face offset
        ''' of Front and Rear spigots on linear models.
        ''' </summary>
        Public Property PLENUM_D() As Double
            Get
                Return _PLENUM_D.Value
            End Get
            Set(ByVal _Value As Double)
                _PLENUM_D.Value = _Value
            End Set
        End Property

        ''' <summary>
        ''' Default plenum height; linear models replace it with diffuser.PlenumHeight in the 3D
        ''' plenum and in the linear spigots.
        ''' </summary>
        Public Property PLENUM_H() As Double
            Get
                Return _PLENUM_H.Value
            End Get
            Set(ByVal _Value As Double)
                _PLENUM_H.Value = _Value
            End Set
        End Property

        ''' <summary>
        ''' Round plenum diameter. It is passed as both footprint dimensions whenever PlenumShape is
        ''' not rectangular.
        ''' </summary>
        Public Property PLENUM_Diam() As Double
            Get
                Return _PLENUM_Diam.Value
            End Get
            Set(ByVal _Value As Double)
                _PLENUM_Diam.Value = _Value
            End Set
        End Property

        ''' <summary>Returns or sets the technical data of this model</summary>
        Public Property TechnicalData() As TList(Of AirDiffuserTechnicalDataRow)
            Get
                Return _TechnicalData
            End Get
            Set(ByVal _Value As TList(Of AirDiffuserTechnicalDataRow))
                ' Replaces the list reference, so UpdateViewUnits, the Q limits and every
                ' interpolation use the new list from then on.
                _TechnicalData = _Value
            End Set
        End Property

        Public ReadOnly Property Qmin As Double
            Get
                ' For an empty table Nothing converts to 0 for a Double, so the result is 0
                ' instead of Min failing on an empty sequence.
                If TechnicalData.Count = 0 Then Return Nothing
                Return TechnicalData.Min(Function(r) r.Q)
            End Get
        End Property

        Public ReadOnly Property Qmax As Double
            Get
                ' Same empty-table rule as Qmin: 0 is returned when there are no rows.
                If TechnicalData.Count = 0 Then Return Nothing
                Return TechnicalData.Max(Function(r) r.Q)
            End Get
        End Property

        Public ReadOnly Property IsLinearModel As Boolean
            Get
                ' Linear and slot diffusers share one path: plenum height from the diffuser
                ' instance, plenum length from stomio_length_m, and spigots from
                ' ConnectionSpigotsforLinearModel.
                Return AirDiffuserTable.DiffuserType = TypeOfDiffuser.LinearDiffuser Or AirDiffuserTable.DiffuserType = TypeOfDiffuser.SlotDiffuser
            End Get
        End Property

        ''' <summary>
        ''' Finds the pressure drop for flow q by bracketing q between two neighbouring Q samples
        ''' and passing that pair to Math.Util.LinearIntepolation. Flows outside the sampled range
        ''' clamp to the first or last row, so rows must be in ascending Q for both clamping and
        ''' bracketing to hold.
        ''' </summary>
        Public Function GetDptByInterpolation(q As Double) As Double
            ' An empty table returns 0 (Nothing as Double), the same value as a genuine zero
            ' reading.
            If TechnicalData.Count = 0 Then Return Nothing
            ' Both arrays are projected from the same row order, so index i in each refers to the
            ' same row.
            Dim qd = TechnicalData.Select(Function(r) r.Q).ToArray
            Dim maxRI = qd.Length - 1
            Dim dptd = TechnicalData.Select(Function(r) r.Dpt).ToArray

            ' With a single row maxRI is 0, and both tests compare against that one Q. Every q is
            ' therefore caught by a clamp and gets that row's value.
            If q <= qd(0) Then
                Return dptd(0)
            ElseIf q >= qd(maxRI) Then
                Return dptd(maxRI)
            Else
                ' The clamps guarantee q lies strictly between the first and last Q, so with
                ' ascending rows at least one segment matches and sets these four values.
                Dim q1, q2, dpt1, dpt2 As Double

                ' Every segment is scanned without breaking, so the last segment containing q
                ' wins. For Q = 100, 200, 300 and q = 250 only i = 1 matches, giving q1 = 200 and
                ' q2 = 300. For q = 200 both segments match and (200, 300) is kept.
                For i = 0 To maxRI - 1
                    If q >= qd(i) AndAlso q <= qd(i + 1) Then
                        q1 = qd(i)
                        q2 = qd(i + 1)
                        dpt1 = dptd(i)
                        dpt2 = dptd(i + 1)
                    End If
                Next

                Return Math.Util.LinearIntepolation(q1, dpt1, q2, dpt2, q)
            End If
        End Function

        ''' <summary>
        ''' Same clamp-and-bracket lookup as GetDptByInterpolation, applied to the V column; an
        ''' empty table returns 0.
        ''' </summary>
        Public Function GetVByInterpolation(q As Double) As Double
            If TechnicalData.Count = 0 Then Return Nothing
            Dim qd = TechnicalData.Select(Function(r) r.Q).ToArray
            Dim maxRI = qd.Length - 1
            Dim vd = TechnicalData.Select(Function(r) r.V).ToArray

            If q <= qd(0) Then
                Return vd(0)
            ElseIf q >= qd(maxRI) Then
                Return vd(maxRI)
            Else
                Dim q1, q2, v1, v2 As Double

                For i = 0 To maxRI - 1
                    If q >= qd(i) AndAlso q <= qd(i + 1) Then
                        q1 = qd(i)
                        q2 = qd(i + 1)
                        v1 = vd(i)
                        v2 = vd(i + 1)
                    End If
                Next

                Return Math.Util.LinearIntepolation(q1, v1, q2, v2, q)
            End If
        End Function

        ''' <summary>
        ''' Same clamp-and-bracket lookup, applied to the LWA column; an empty table returns 0.
        ''' </summary>
        Public Function GetLwaByInterpolation(q As Double) As Double
            If TechnicalData.Count = 0 Then Return Nothing
            Dim qd = TechnicalData.Select(Function(r) r.Q).ToArray
            Dim maxRI = qd.Length - 1
            Dim lwad = TechnicalData.Select(Function(r) r.LWA).ToArray

            If q <= qd(0) Then
                Return lwad(0)
            ElseIf q >= qd(maxRI) Then
                Return lwad(maxRI)
            Else
                Dim q1, q2, lwa1, lwa2 As Double

                For i = 0 To maxRI - 1
                    If q >= qd(i) AndAlso q <= qd(i + 1) Then
                        q1 = qd(i)
                        q2 = qd(i + 1)
                        lwa1 = lwad(i)
                        lwa2 = lwad(i + 1)
                    End If
                Next

                Return Math.Util.LinearIntepolation(q1, lwa1, q2, lwa2, q)
            End If
        End Function

        ''' <summary>
        ''' Same clamp-and-bracket lookup, applied to the T_02 column; an empty table returns 0.
        ''' </summary>
        Public Function GetT02ByInterpolation(q As Double) As Double
            If TechnicalData.Count = 0 Then Return Nothing
            Dim qd = TechnicalData.Select(Function(r) r.Q).ToArray
            Dim maxRI = qd.Length - 1
            Dim t02d = TechnicalData.Select(Function(r) r.T_02).ToArray

            If q <= qd(0) Then
                Return t02d(0)
            ElseIf q >= qd(maxRI) Then
                Return t02d(maxRI)
            Else
                Dim q1, q2, t021, t022 As Double

                For i = 0 To maxRI - 1
                    If q >= qd(i) AndAlso q <= qd(i + 1) Then
                        q1 = qd(i)
                        q2 = qd(i + 1)
                        t021 = t02d(i)
                        t022 = t02d(i + 1)
                    End If
                Next

                Return Math.Util.LinearIntepolation(q1, t021, q2, t022, q)
            End If
        End Function

        ''' <summary>
        ''' Same clamp-and-bracket lookup, applied to the T_03 column; an empty table returns 0.
        ''' </summary>
        Public Function GetT03ByInterpolation(q As Double) As Double
            If TechnicalData.Count = 0 Then Return Nothing
            Dim qd = TechnicalData.Select(Function(r) r.Q).ToArray
            Dim maxRI = qd.Length - 1
            Dim t03d = TechnicalData.Select(Function(r) r.T_03).ToArray

            If q <= qd(0) Then
                Return t03d(0)
            ElseIf q >= qd(maxRI) Then
                Return t03d(maxRI)
            Else
                Dim q1, q2, t031, t032 As Double

                For i = 0 To maxRI - 1
                    If q >= qd(i) AndAlso q <= qd(i + 1) Then
                        q1 = qd(i)
                        q2 = qd(i + 1)
                        t031 = t03d(i)
                        t032 = t03d(i + 1)
                    End If
                Next

                Return Math.Util.LinearIntepolation(q1, t031, q2, t032, q)
            End If
        End Function

        ''' <summary>
        ''' Same clamp-and-bracket lookup, applied to the T_05 column; an empty table returns 0.
        ''' </summary>
        Public Function GetT05ByInterpolation(q As Double) As Double
            If TechnicalData.Count = 0 Then Return Nothing
            Dim qd = TechnicalData.Select(Function(r) r.Q).ToArray
            Dim maxRI = qd.Length - 1
            Dim t05d = TechnicalData.Select(Function(r) r.T_05).ToArray

            If q <= qd(0) Then
                Return t05d(0)
            ElseIf q >= qd(maxRI) Then
                Return t05d(maxRI)
            Else
                Dim q1, q2, t051, t052 As Double

                For i = 0 To maxRI - 1
                    If q >= qd(i) AndAlso q <= qd(i + 1) Then
                        q1 = qd(i)
                        q2 = qd(i + 1)
                        t051 = t05d(i)
                        t052 = t05d(i + 1)
                    End If
                Next

                Return Math.Util.LinearIntepolation(q1, t051, q2, t052, q)
            End If
        End Function

        ''' <summary>
        ''' Counts the entries in Connections. A linear model's drawn spigots come from
        ''' diffuser.NoOfSpigots instead and are not counted here.
        ''' </summary>
        Public ReadOnly Property NoOfConnectionPorts As Integer
            Get
                Return _Connections.Count
            End Get
        End Property

        Public ReadOnly Property NoOfTechnicalDataRows() As Integer
            Get
                Return _TechnicalData.Count
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list, not a copy, so caller changes are seen by every port builder that
        ''' iterates Connections.
        ''' </summary>
        Public ReadOnly Property Connections As TList(Of ModelConnection)
            Get
                Return _Connections
            End Get
        End Property

        ''' <summary>
        ''' Creates spigot ports in case of linear model
        ''' </summary>
        Public ReadOnly Property ConnectionSpigotsforLinearModel(SpigotColor As Color, Optional diffuser As AirDiffuser = Nothing) As List(Of ConnectionPort)
            Get
                ' Returns an empty list when no diffuser is given, because the spigot count,
                ' spacing, diameter, side and plenum height all come from the instance.
                Dim joints As New List(Of ConnectionPort)
                If diffuser Is Nothing Then Return joints

                'in case of linear model we create connection ports (in order to be able to be justified parallel
                'and also to be connected from the back side of the diffuser
                Dim plenumSide = diffuser.PlenumSide
                Dim spigotD = diffuser.SpigotDiameter
                Dim noOfSpigots = diffuser.NoOfSpigots
                Dim spigotDistance = diffuser.SpigotDistance
                Dim plenumHeight = diffuser.PlenumHeight

                ' Base height for GetVectorOnSurface: stomio plus dumper plus the instance plenum
                ' height, divided by 1000 at the call below.
                Dim plenumZCenter = Me.STOMIO_H + Me.DUMPER_H + plenumHeight
                ' Supply air makes the spigots Incoming and anything else Outgoing; the fluid type
                ' and the "In"/"Out" name prefix follow the same test.
                Dim direction As ModelConnection.Directions = If(diffuser.Operation = DiffuserOperation.SupplyAir, Directions.Incoming, Directions.Outgoing)
                Dim fluidType As PipeRunningFluid = If(diffuser.Operation = DiffuserOperation.SupplyAir, PipeRunningFluid.VENTILATION_Collecting_Air, PipeRunningFluid.VENTILATION_Supply_Air)

                Dim plenumL = PLENUM_L
                Dim plenumD = PLENUM_D / 2
                ' Spreads the spigots evenly and centres the group on the plenum length. With
                ' PLENUM_L = 1000, 3 spigots and SpigotDistance = 300, _Xstart = (1000 - 600) / 2
                ' = 200, so spigots sit at 200, 500 and 800.
                Dim _Xstart = (plenumL - (noOfSpigots - 1) * spigotDistance) / 2
                ' Offset across the chosen face: half the plenum depth on Front and Rear, half the
                ' instance plenum height on every other side. The value assigned before this
                ' Select is overwritten in every case.
                Select Case plenumSide
                    Case Sides.Front, Sides.Rear
                        plenumD = PLENUM_D / 2
                    Case Else
                        plenumD = plenumHeight / 2
                End Select

                For i = 1 To noOfSpigots
                    ' Each spigot gets a fresh ModelConnection on the plenum side. These
                    ' connections are not added to Connections, so NoOfConnectionPorts does not
                    ' change.
                    Dim p As New ModelConnection(plenumSide, _Xstart + (i - 1) * spigotDistance, plenumD, 50, spigotD)
                    ' Only the surface dimensions and height are divided by 1000 here; the
                    ' along-face and across-face offsets above are handed to ModelConnection
                    ' unscaled.
                    Dim oLine As Line = p.GetVectorOnSurface(Center, 0, PLENUM_L / 1000, PLENUM_D / 1000, plenumZCenter / 1000, direction)
                    Dim additionalSides As List(Of ModelConnection.Sides) = {Sides.Upper, Sides.Left, Sides.Right, Sides.Bottom}.ToList
                    ' For these sides the port line is raised by stomio plus dumper height, the
                    ' same lift the 3D plenum gets. Front and Rear ports are left as computed.
                    If additionalSides.Contains(plenumSide) Then oLine.AddZ((Me.STOMIO_H + Me.DUMPER_H) / 1000)
                    ' Produces names such as "InSpigots.1" and "InSpigots.2" for a supply
                    ' diffuser, numbered from 1.
                    Dim connectionName As String = If(diffuser.Operation = DiffuserOperation.SupplyAir, "In", "Out") + "Spigots." + i.ToString
                    joints.Add(New ConnectionPort(oLine, p, direction, ConnectionPort.ConnectionTypes.AirDiffuserPlenumBox, fluidType, SpigotColor, connectionName))
                Next

                Return joints
            End Get
        End Property

        ''' <summary>
        ''' Creates spigot ports in case of circular model
        ''' </summary>
        Public ReadOnly Property ConnectionSpigotsforNonLinearModel(SpigotColor As Color, Optional diffuser As AirDiffuser = Nothing) As List(Of ConnectionPort)
            Get
                ' Unlike the linear builder this one also works without a diffuser, defaulting to
                ' Incoming with VENTILATION_Collecting_Air.
                Dim port As List(Of ConnectionPort) = New List(Of ConnectionPort)

                Dim plenumHeight As Double = PLENUM_H
                Dim direction As ModelConnection.Directions = Directions.Incoming
                Dim fluidType As PipeRunningFluid = PipeRunningFluid.VENTILATION_Collecting_Air

                If Not diffuser Is Nothing Then
                    direction = If(diffuser.Operation = DiffuserOperation.SupplyAir, Directions.Incoming, Directions.Outgoing)
                    fluidType = If(diffuser.Operation = DiffuserOperation.SupplyAir, PipeRunningFluid.VENTILATION_Collecting_Air, PipeRunningFluid.VENTILATION_Supply_Air)
                End If

                ' Uses the model's PLENUM_H rather than the instance plenum height, matching the
                ' non-linear plenum drawn in GetModel3DFigures.
                Dim PlenumZCenter As Double = STOMIO_H + DUMPER_H + plenumHeight

                Dim indexOfConnection As Integer = 0
                For Each connection As ModelConnection In Me.Connections
                    indexOfConnection += 1
                    ' A rectangular plenum passes length and depth; any other shape passes
                    ' PLENUM_Diam for both dimensions.
                    Dim l As Double = If(AirDiffuserTable.PlenumShape = ShapeGeometry.Rectangular, PLENUM_L / 1000, PLENUM_Diam / 1000)
                    Dim d As Double = If(AirDiffuserTable.PlenumShape = ShapeGeometry.Rectangular, PLENUM_D / 1000, PLENUM_Diam / 1000)
                    Dim oLine As Line = connection.GetVectorOnSurface(Center, 0, l, d, PlenumZCenter / 1000, direction)
                    Dim additionalSides As List(Of ModelConnection.Sides) = {Sides.Upper, Sides.Left, Sides.Right, Sides.Bottom}.ToList
                    ' Same lift rule as the linear spigots: Upper, Left, Right and Bottom ports
                    ' are raised by stomio plus dumper height.
                    If additionalSides.Contains(connection.Side) Then oLine.AddZ((Me.STOMIO_H + Me.DUMPER_H) / 1000)
                    ' The prefix follows direction, so without a diffuser the names run
                    ' "InSpigots.1", "InSpigots.2", and so on.
                    Dim connectionName As String = If(direction = Directions.Incoming, "In", "Out") + "Spigots." + indexOfConnection.ToString
                    port.Add(New ConnectionPort(oLine, connection, direction, ConnectionPort.ConnectionTypes.AirDiffuserPlenumBox, fluidType, SpigotColor, connectionName))
                Next

                Return port
            End Get
        End Property

        ''' <summary>
        ''' Disk-valve ports sit on the stomio rather than a plenum. Footprint is STOMIO_Diam both
        ''' ways and height is STOMIO_H. Every port is Outgoing supply air of type single_port,
        ''' named "OutSpigots.1", "OutSpigots.2", and so on.
        ''' </summary>
        Public ReadOnly Property ConnectionSpigotForDiskValveModel(SpigotColor As Color) As List(Of ConnectionPort)
            Get
                Dim port As List(Of ConnectionPort) = New List(Of ConnectionPort)

                Dim plenumHeight As Double = PLENUM_H
                Dim direction As ModelConnection.Directions = Directions.Outgoing
                Dim fluidType As PipeRunningFluid = PipeRunningFluid.VENTILATION_Supply_Air

                Dim indexOfConnection As Integer = 0
                For Each connection As ModelConnection In Me.Connections
                    indexOfConnection += 1
                    Dim oLine As Line = connection.GetVectorOnSurface(Center, 0, STOMIO_Diam / 1000, STOMIO_Diam / 1000, STOMIO_H / 1000, direction)
                    Dim connectionName As String = If(direction = Directions.Incoming, "In", "Out") + "Spigots." + indexOfConnection.ToString
                    port.Add(New ConnectionPort(oLine, connection, direction, ConnectionPort.ConnectionTypes.single_port, fluidType, SpigotColor, connectionName))
                Next

                Return port
            End Get
        End Property

        ''' <summary>
        ''' Deferred projection: each enumeration calls GetConnectionPort again and builds new
        ''' ConnectionPort objects from the current Connections list.
        ''' </summary>
        Public ReadOnly Property ConnectionPorts As IEnumerable(Of ConnectionPort)
            Get
                Return Connections.Select(AddressOf GetConnectionPort)
            End Get
        End Property

        ''' <summary>
        ''' Builds an inlet port on a plenum raised by stomio plus dumper height, with the same
        ''' footprint rule as the non-linear spigots and height PLENUM_H. The port is always
        ''' Incoming collecting air in the table's spigot colour, named after the model with
        ''' "-Inlet", whatever the diffuser's operation.
        ''' </summary>
        Private Function GetConnectionPort(connection As ModelConnection) As ConnectionPort
            Dim penColor As Color = AirDiffuserTable.SpigotColor
            Dim l As Double = If(AirDiffuserTable.PlenumShape = ShapeGeometry.Rectangular, PLENUM_L / 1000, PLENUM_Diam / 1000)
            Dim d As Double = If(AirDiffuserTable.PlenumShape = ShapeGeometry.Rectangular, PLENUM_D / 1000, PLENUM_Diam / 1000)
            Dim line As Line = connection.GetVectorOnSurface(Center.WithExtraZ((STOMIO_H + DUMPER_H) / 1000), 0, l, d, PLENUM_H / 1000, ModelConnection.Directions.Incoming)
            Return New ConnectionPort(line, connection, ModelConnection.Directions.Incoming, ConnectionPort.ConnectionTypes.single_port, PipeRunningFluid.VENTILATION_Collecting_Air, penColor, Name + "-Inlet")
        End Function
#End Region


#Region " Public Methods "
        ''' <summary>
        ''' Plan outline for a ceiling diffuser. Linear and slot types draw a rectangle of the
        ''' instance length; other types draw the face as a rectangle or a circle depending on
        ''' FaceShape. The outline is always black, with the fill colour from the selection and
        ''' sketch state.
        ''' </summary>
        Public Function GetModel2DFiguresCeilingMounted(document As vdDocument, lengthUnit As Integer, selected As Boolean, sketchType As Sketcher2D.SketchType, diffuser As AirDiffuser) As List(Of vdFigure)
            Dim sketches2d As New List(Of vdFigure)

            Dim PenColor As Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)
            Dim FillColor As Color = Sketcher2D.GetProperFillColor2D(selected, sketchType)

            ' The stored dimensions are converted to the requested length unit before drawing.
            Dim ShapeWidth As Double = Units.ConvertDimensionsToLength(STOMIO_W, lengthUnit)
            Dim ShapeLength As Double = Units.ConvertDimensionsToLength(STOMIO_L, lengthUnit)
            Dim ShapeDiameter As Double = Units.ConvertDimensionsToLength(STOMIO_Diam, lengthUnit)

            Select Case AirDiffuserTable.DiffuserType
                Case TypeOfDiffuser.LinearDiffuser, TypeOfDiffuser.SlotDiffuser
                    ' The instance length replaces the converted STOMIO_L as read, so diffuser
                    ' must not be Nothing for linear and slot types.
                    ShapeLength = diffuser.LinearDiffuserLength
                    sketches2d.Add(New Rectangle(ShapeLength, ShapeWidth, Center, 0).ToVdPolyline(document, Color.Black, VdConstLineWeight.vdLw000, FillColor))
                Case Else
                    If AirDiffuserTable.FaceShape = ShapeGeometry.Rectangular Then
                        sketches2d.Add(New Rectangle(ShapeLength, ShapeWidth, Center, 0).ToVdPolyline(document, Color.Black, VdConstLineWeight.vdLw000, FillColor))
                    Else
                        ' Circle takes a radius, hence half the converted diameter.
                        sketches2d.Add(New Circle(Center, ShapeDiameter / 2).ToVdCircle(document, Color.Black, VdConstLineWeight.vdLw000, FillColor))
                    End If
            End Select

            Sketcher2D.SetDrawOrder(sketches2d, "012")

            Return sketches2d
        End Function

        ''' <summary>
        ''' Elevation for a wall-installed diffuser: three rectangles of the instance length stacked
        ''' upward from Center, stomio then dumper then plenum. Only the plenum is filled, in the
        ''' project's inlet colour for return air and its outlet colour otherwise; diffuser and its
        ''' Project must be set.
        ''' </summary>
        Public Function GetModel2DFiguresWallInstalled(document As vdDocument, LengthUnit As Integer, selected As Boolean, sketchType As Sketcher2D.SketchType, diffuser As AirDiffuser) As List(Of vdFigure)
            Dim sketches2d As New List(Of vdFigure)

            Dim PenColor As Color = Sketcher2D.GetProperPenColor2D(selected, sketchType)
            Dim FillColor As Color = Sketcher2D.GetProperFillColor2D(selected, sketchType)

            Dim StomioH = STOMIO_H / 1000
            Dim DumperH = DUMPER_H / 1000
            Dim PlenumHeight = diffuser.PlenumHeight / 1000
            Dim PlenumLength = diffuser.LinearDiffuserLength
            Dim plenumColor As Color = If(diffuser.Operation = DiffuserOperation.ReturnAir, diffuser.Project.PipeSettings.PlenumBoxInletColor, diffuser.Project.PipeSettings.PlenumBoxOutletColor)

            ' Each centre sits half its own height above the parts below it. STOMIO_H 30, DUMPER_H
            ' 30 and PlenumHeight 150 give centres 0.015, 0.045 and 0.06 + 0.075 = 0.135 above
            ' Center.
            Dim StomioHCenter = Center.PolarUp(StomioH / 2)
            Dim DumperHCenter = Center.PolarUp(StomioH + DumperH / 2)
            Dim PlenumHCenter = Center.PolarUp(StomioH + DumperH + PlenumHeight / 2)

            sketches2d.Add(New Rectangle(PlenumLength, StomioH, StomioHCenter, 0).ToVdPolyline(document, PenColor, VdConstLineWeight.vdLw000, Nothing))
            sketches2d.Add(New Rectangle(PlenumLength, DumperH, DumperHCenter, 0).ToVdPolyline(document, PenColor, VdConstLineWeight.vdLw000, Nothing))
            sketches2d.Add(New Rectangle(PlenumLength, PlenumHeight, PlenumHCenter, 0).ToVdPolyline(document, PenColor, VdConstLineWeight.vdLw000, plenumColor))

            Sketcher2D.SetDrawOrder(sketches2d, "012")

            Return sketches2d
        End Function

        ''' <summary>
        ''' One chart point per technical-data row, in row order, produced lazily on enumeration.
        ''' </summary>
        Public Function GetChartPoints() As IEnumerable(Of Point)
            Return TechnicalData.Select(Function(d) d.ToChartPoint)
        End Function

        ''' <summary>
        ''' Builds the full 3D model: a face builder chosen by DiffuserType (FaceShape decides for
        ''' the remaining types), then a plenum and its spigot ports when the table has a plenum
        ''' box. stomio_length_m is the face length for linear and slot types and the plenum length
        ''' for linear models; other builders use the stored dimensions.
        ''' </summary>
        Public Function GetModel3DFigures(doc As vdDocument, stomio_length_m As Double, penColor As Color, LengthUnit As Integer, RenderMode As ViewTypes3D, CurveResolution As Integer, lAssemblyView As Boolean, Optional diffuser As AirDiffuser = Nothing) As List(Of vdFigure)
            'For curved geometry entities
            Dim FacetResolution As Integer = CurveResolution
            ' Resolutions of 6 or less become 12, so 4 turns into 12 while 8 stays 8.
            If FacetResolution <= 6 Then FacetResolution = 12

            ' Table colours are the defaults, used unchanged when no diffuser is passed.
            Dim PlenumBoxColor As Color = AirDiffuserTable.PlenumColor
            Dim SpigotColor As Color = AirDiffuserTable.SpigotColor
            Dim BladeColor As Color = AirDiffuserTable.BladeColor
            Dim FrameColor As Color = AirDiffuserTable.FrameColor
            Dim DumperColor As Color = AirDiffuserTable.DumperColor

            'dimensions
            Dim _STOMIO_H As Double = STOMIO_H
            ' These locals shadow the TDoubleU fields of the same name, so inside this method
            ' _STOMIO_H, _DUMPER_H and _PLENUM_H are plain Doubles. Only _PLENUM_H is changed
            ' afterwards.
            Dim _DUMPER_H As Double = DUMPER_H
            Dim _PLENUM_H As Double = PLENUM_H

            If Not diffuser Is Nothing Then
                If IsLinearModel Then
                    ' Linear models take the plenum height from the instance, matching
                    ' ConnectionSpigotsforLinearModel.
                    _PLENUM_H = diffuser.PlenumHeight
                End If
                With diffuser.Project.PipeSettings
                    'with the project colors
                    PlenumBoxColor = If(diffuser.Operation = DiffuserOperation.SupplyAir, .PlenumBoxOutletColor, .PlenumBoxInletColor)
                    SpigotColor = If(diffuser.Operation = DiffuserOperation.SupplyAir, .SpigotOutletColor, .SpigotInletColor)
                    ' When the pen colour is exactly RGB(0, 255, 0) it colours the blades, frame
                    ' and dumper. Any other pen colour gives way to the project's diffuser
                    ' colours.
                    BladeColor = If(penColor = Color.FromArgb(0, 255, 0), penColor, .DiffuserBladeColor)
                    FrameColor = If(penColor = Color.FromArgb(0, 255, 0), penColor, .DiffuserFrameColor)
                    DumperColor = If(penColor = Color.FromArgb(0, 255, 0), penColor, .DiffuserDumperBoxColor)
                End With
            End If


            Dim lst3D As New List(Of vdFigure)

            Select Case AirDiffuserTable.DiffuserType
                Case TypeOfDiffuser.SlotDiffuser
                    ' The slot builder receives no dumper colour, and it never draws a dumper.
                    lst3D.AddRange(GetSlotDiffuser3DFiguresWithoutPlenum(doc, stomio_length_m, BladeColor, FrameColor))
                Case TypeOfDiffuser.LinearDiffuser
                    lst3D.AddRange(GetLinearDiffuser3DFiguresWithoutPlenum(doc, stomio_length_m, BladeColor, FrameColor, DumperColor))
                Case TypeOfDiffuser.SwirlDiffuser
                    lst3D.AddRange(GetSwirlDiffuser3DFiguresWithoutPlenum(doc, BladeColor, FrameColor, DumperColor, FacetResolution))
                Case TypeOfDiffuser.DiskValve
                    lst3D.AddRange(GetDiskValveDiffuser3DFiguresWithoutPlenum(doc, BladeColor, FrameColor, DumperColor, FacetResolution))
                    ' Disk valves add their stomio ports here, outside the HasPlenumBox branch, so
                    ' they appear even without a plenum.
                    ConnectionSpigotForDiskValveModel(SpigotColor).ForEach(Sub(port) lst3D.AddRange(port.GetSketch3D_WithoutArrow(doc, LengthUnit, FacetResolution, lAssemblyView, False)))
                Case Else
                    If AirDiffuserTable.FaceShape = ShapeGeometry.Rectangular Then
                        lst3D.AddRange(GetRectangleDiffuser3DFiguresWithoutPlenum(doc, BladeColor, FrameColor, DumperColor))
                    Else
                        lst3D.AddRange(GetRoundDiffuser3DFiguresWithoutPlenum(doc, BladeColor, FrameColor, DumperColor, FacetResolution))
                    End If
            End Select

            If AirDiffuserTable.HasPlenumBox Then
                'Plenum Box
                If AirDiffuserTable.PlenumShape = ShapeGeometry.Rectangular Then
                    Dim plenumLength As Double = If(IsLinearModel, stomio_length_m, PLENUM_L / 1000)
                    ' The box base is raised by stomio plus dumper height, with depth PLENUM_D and
                    ' height _PLENUM_H.
                    lst3D.AddRange(CommonSketches.GetBoxFigures(doc, Center.WithExtraZ((_STOMIO_H + _DUMPER_H) / 1000), PLENUM_D / 1000, plenumLength, _PLENUM_H / 1000, 0, PlenumBoxColor))
                Else
                    Dim oMatrix As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
                    ' The cylinder base is lifted by the same stomio-plus-dumper height as the
                    ' rectangular box.
                    oMatrix.TranslateMatrix(0, 0, (_STOMIO_H + _DUMPER_H) / 1000)
                    lst3D.Add(CommonSketches.GetCylinderPolyface(doc, PLENUM_Diam / 1000, _PLENUM_H / 1000, FacetResolution, True, PlenumBoxColor, oMatrix))
                End If

                ' Linear models get evenly spaced spigots from the instance settings; other models
                ' get one port per entry in Connections.
                If IsLinearModel Then
                    ConnectionSpigotsforLinearModel(SpigotColor, diffuser).ForEach(Sub(port) lst3D.AddRange(port.GetSketch3D_WithoutArrow(doc, LengthUnit, FacetResolution, lAssemblyView, False)))
                Else
                    ConnectionSpigotsforNonLinearModel(SpigotColor, diffuser).ForEach(Sub(port) lst3D.AddRange(port.GetSketch3D_WithoutArrow(doc, LengthUnit, FacetResolution, lAssemblyView, False)))
                End If
            End If

            Return lst3D
        End Function

        ''' <summary>
        ''' Blade rows across the width, then an optional dumper shell and frame, all using the
        ''' Length argument rather than STOMIO_L.
        ''' </summary>
        Private Function GetLinearDiffuser3DFiguresWithoutPlenum(doc As vdDocument, Length As Double, BladeColor As Color, FrameColor As Color, DumperColor As Color) As List(Of vdFigure)
            Dim lst3D As New List(Of vdFigure)

            Dim BladesPitch As Double = AirDiffuserTable.BladesPitch / 1000
            Dim Width As Double = STOMIO_W / 1000

            If BladesPitch > 0 Then
                ' CInt rounds to the nearest integer, with ties to even, so width 0.1 with pitch
                ' 0.03 gives CInt(3.33) = 3 blades. The pitch > 0 test keeps the ratio finite
                ' before CInt.
                Dim BladesCount = CInt(Width / BladesPitch)
                ' Centres the rows on Center. For 3 blades at pitch 0.03 the first sits 0.03 below
                ' and each step moves up 0.03, giving rows at -0.03, 0 and +0.03.
                Dim lFirstBladeDisplacement As Double = (BladesCount - 1) * BladesPitch / 2
                Dim sketchCenter As Point = Center.PolarDown(lFirstBladeDisplacement)

                For i = 1 To BladesCount
                    ' Each blade is 0.02 shorter than the face length.
                    lst3D.AddRange(CommonSketches.GetBoxFigures(doc, sketchCenter, BladeThickness, Length - 0.02, BladeHeight, 0, BladeColor))
                    sketchCenter = sketchCenter.PolarUp(BladesPitch)
                Next
            End If

            ' The dumper shell is skipped when DUMPER_H is 0; the frame is skipped when the border
            ' width is 0.
            If DUMPER_H > 0 Then lst3D.Add(GetDiffuserDumper3DPolyface(doc, Length, DumperColor))

            If AirDiffuserTable.BorderWidth > 0 Then
                lst3D.Add(GetRectangularDiffuserFrame3DPolyface(doc, Length, FrameColor))
            End If

            Return lst3D
        End Function

        ''' <summary>
        ''' Same blade, dumper and frame layout as the linear builder, but the length comes from
        ''' STOMIO_L instead of an argument.
        ''' </summary>
        Private Function GetRectangleDiffuser3DFiguresWithoutPlenum(doc As vdDocument, BladeColor As Color, FrameColor As Color, DumperColor As Color) As List(Of vdFigure)
            Dim lst3D As New List(Of vdFigure)

            Dim BladesPitch As Double = AirDiffuserTable.BladesPitch / 1000
            Dim Width As Double = STOMIO_W / 1000
            Dim Length As Double = STOMIO_L / 1000

            If BladesPitch > 0 Then
                Dim BladesCount = CInt(Width / BladesPitch)
                Dim lFirstBladeDisplacement As Double = (BladesCount - 1) * BladesPitch / 2
                Dim sketchCenter As Point = Center.PolarDown(lFirstBladeDisplacement)

                For i = 1 To BladesCount

                    lst3D.AddRange(CommonSketches.GetBoxFigures(doc, sketchCenter, BladeThickness, Length - 0.02, BladeHeight, 0, BladeColor))
                    sketchCenter = sketchCenter.PolarUp(BladesPitch)
                Next
            End If

            If DUMPER_H > 0 Then lst3D.Add(GetDiffuserDumper3DPolyface(doc, Length, DumperColor))

            If AirDiffuserTable.BorderWidth > 0 Then
                lst3D.Add(GetRectangularDiffuserFrame3DPolyface(doc, Length, FrameColor))
            End If

            Return lst3D
        End Function

        ''' <summary>
        ''' A single channel profile extruded along the whole length forms the slot face. Only the
        ''' frame is added after it; no blades or dumper are drawn.
        ''' </summary>
        Private Function GetSlotDiffuser3DFiguresWithoutPlenum(doc As vdDocument, Length As Double, BladeColor As Color, FrameColor As Color) As List(Of vdFigure)
            Dim lst3D As New List(Of vdFigure)

            '1. Extruded Polyline
            Dim oMatrix3 As New VectorDraw.Geometry.Matrix
            ' The two quarter-turn rotations reorient the XY profile before extrusion. The shift
            ' of -Length/2 along X places the Length-long extrusion around the origin.
            oMatrix3.RotateXMatrix(System.Math.PI / 2)
            oMatrix3.RotateZMatrix(System.Math.PI / 2)
            oMatrix3.TranslateMatrix(-Length / 2, 0, 0)
            Dim oPline As Polyline = GetSlotDiffuserGeneratingPolyline()
            Dim oLstExtruded As List(Of vdFigure) = CommonSketches.GetExtruded3DPolyline(doc, oPline, Length, BladeColor, CommonSketches.KapakiaStyles.upslope_and_downslope, oMatrix3)
            lst3D.AddRange(oLstExtruded)

            '2. frame
            If AirDiffuserTable.BorderWidth > 0 Then
                lst3D.Add(GetRectangularDiffuserFrame3DPolyface(doc, Length, FrameColor))
            End If
            Return lst3D
        End Function


        ''' <summary>
        ''' Closed channel profile with 10 mm walls. For STOMIO_W 100 and STOMIO_H 30 the points run
        ''' (-0.05,0), (-0.05,0.03), (0.05,0.03), (0.05,0), (0.06,0), (0.06,0.04), (-0.06,0.04),
        ''' (-0.06,0) and back to the start.
        ''' </summary>
        Private Function GetSlotDiffuserGeneratingPolyline() As Polyline
            Dim Thick As Double = 10 / 1000
            Dim Width As Double = STOMIO_W / 1000
            Dim Height As Double = STOMIO_H / 1000
            Dim p1 As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(-Width / 2, 0, 0, -1, -1)
            Dim p2 As VelmeMex.Geometry.Point = p1.PolarUp(Height)
            Dim p3 As VelmeMex.Geometry.Point = p2.PolarRight(Width)
            Dim p4 As VelmeMex.Geometry.Point = p3.PolarDown(Height)
            Dim p5 As VelmeMex.Geometry.Point = p4.PolarRight(Thick)
            Dim p6 As VelmeMex.Geometry.Point = p5.PolarUp(Height + Thick)
            Dim p7 As VelmeMex.Geometry.Point = p6.PolarLeft(Width + 2 * Thick)
            Dim p8 As VelmeMex.Geometry.Point = p1.PolarLeft(Thick)
            Dim oPline As New Polyline({p1, p2, p3, p4, p5, p6, p7, p8}, True)

            Return oPline
        End Function

        ''' <summary>
        ''' Four side faces of a Length by STOMIO_W box, running from STOMIO_H up to STOMIO_H +
        ''' DUMPER_H. No top or bottom face is added.
        ''' </summary>
        Private Function GetDiffuserDumper3DPolyface(doc As vdDocument, Length As Double, penColor As Color) As vdPolyface
            Dim oPolyface As New vdPolyface(doc)
            Dim dHeight As Double = DUMPER_H / 1000
            Dim Width As Double = STOMIO_W / 1000
            Dim Height As Double = STOMIO_H / 1000
            Dim p1 As Point = New Point(Length / 2, Width / 2, Height, -1, -1)
            Dim p2 As Point = New Point(-Length / 2, Width / 2, Height, -1, -1)
            Dim p3 As Point = New Point(-Length / 2, -Width / 2, Height, -1, -1)
            Dim p4 As Point = New Point(Length / 2, -Width / 2, Height, -1, -1)

            Dim p5 As Point = p1.WithExtraZ(dHeight)
            Dim p6 As Point = p2.WithExtraZ(dHeight)
            Dim p7 As Point = p3.WithExtraZ(dHeight)
            Dim p8 As Point = p4.WithExtraZ(dHeight)

            Dim oPline As Polyline = New Polyline(True, p1, p5, p8, p4)
            ' Faces are added in order +X end, +Y side, -X end, -Y side, each a closed quad from a
            ' bottom corner pair to the raised pair above it.
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p1, p5, p6, p2)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p2, p6, p7, p3)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p3, p7, p8, p4)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPolyface.PenColor.SystemColor = penColor

            Return oPolyface
        End Function

        ''' <summary>
        ''' Frame of eight faces. Four flange faces at z = 0 reach from the face outline to corners
        ''' pushed out by BorderWidth, and four walls rise along the outline from z = 0 to STOMIO_H.
        ''' </summary>
        Private Function GetRectangularDiffuserFrame3DPolyface(doc As vdDocument, Length As Double, penColor As Color) As vdPolyface
            Dim oPolyface As New vdPolyface(doc)

            Dim Thick As Double = AirDiffuserTable.BorderWidth / 1000
            Dim Width As Double = STOMIO_W / 1000
            Dim Height As Double = STOMIO_H / 1000
            Dim p1 As Point = New Point(Length / 2, Width / 2, 0, -1, -1)
            Dim p2 As Point = New Point(-Length / 2, Width / 2, 0, -1, -1)
            Dim p3 As Point = New Point(-Length / 2, -Width / 2, 0, -1, -1)
            Dim p4 As Point = New Point(Length / 2, -Width / 2, 0, -1, -1)

            ' Each outer corner moves away from the centre along both plan axes, so p1 at (+L/2,
            ' +W/2) becomes (+L/2 + Thick, +W/2 + Thick).
            Dim p5 As Point = p1.PolarRight(Thick).PolarUp(Thick)
            Dim p6 As Point = p2.PolarLeft(Thick).PolarUp(Thick)
            Dim p7 As Point = p3.PolarLeft(Thick).PolarDown(Thick)
            Dim p8 As Point = p4.PolarRight(Thick).PolarDown(Thick)

            Dim p9 As Point = p1.WithExtraZ(Height)
            Dim p10 As Point = p2.WithExtraZ(Height)
            Dim p11 As Point = p3.WithExtraZ(Height)
            Dim p12 As Point = p4.WithExtraZ(Height)

            Dim oPline As Polyline = New Polyline(True, p1, p5, p8, p4)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p1, p5, p6, p2)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p2, p6, p7, p3)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p3, p7, p8, p4)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)


            oPline = New Polyline(True, p1, p9, p12, p4)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p1, p9, p10, p2)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p2, p10, p11, p3)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPline = New Polyline(True, p3, p11, p12, p4)
            oPolyface.Add3dFace(oPline.To3DFace(doc), False)

            oPolyface.PenColor.SystemColor = penColor

            Return oPolyface
        End Function

        ''' <summary>
        ''' Round face: one centre blade across the diameter, then mirrored pairs at ±i·pitch whose
        ''' length follows the circle chord. An optional cylindrical dumper and a revolved frame
        ''' follow.
        ''' </summary>
        Private Function GetRoundDiffuser3DFiguresWithoutPlenum(doc As vdDocument, BladeColor As Color, FrameColor As Color, DumperColor As Color, CurveResolution As Integer) As List(Of vdFigure)
            Dim lst3D As New List(Of vdFigure)

            Dim BladesPitch As Double = AirDiffuserTable.BladesPitch / 1000
            Dim Diameter As Double = STOMIO_Diam / 1000
            Dim Radius As Double = Diameter / 2

            ' The centre blade spans the diameter less 0.02 and is drawn even when the pitch is 0.
            lst3D.AddRange(CommonSketches.GetBoxFigures(doc, Center, BladeThickness, Diameter - 0.02, BladeHeight, 0, BladeColor))

            If BladesPitch > 0 Then
                ' With diameter 0.3 (radius 0.15) and pitch 0.05, BladesCount = 3. i = 1 gives
                ' half-chord √(0.0225 − 0.0025) ≈ 0.141 and blades ≈ 0.263 long; i = 2 gives ≈
                ' 0.112 and ≈ 0.204; i = 3 is skipped because 0.15 is not below the radius.
                Dim BladesCount = CInt(Radius / BladesPitch)
                For i = 1 To BladesCount
                    ' Keeps the square-root argument positive, since CInt can round the count up
                    ' so that the last offsets reach or pass the radius.
                    If i * BladesPitch < Radius Then
                        Dim x2 = System.Math.Sqrt(Radius ^ 2 - (i * BladesPitch) ^ 2)
                        ' Chords of 0.04 or less are dropped, so after the 0.02 trim no side blade
                        ' is shorter than 0.02.
                        If 2 * x2 > 0.04 Then
                            lst3D.AddRange(CommonSketches.GetBoxFigures(doc, Center.PolarUp(i * BladesPitch), BladeThickness, 2 * x2 - 0.02, BladeHeight, 0, BladeColor))
                            lst3D.AddRange(CommonSketches.GetBoxFigures(doc, Center.PolarDown(i * BladesPitch), BladeThickness, 2 * x2 - 0.02, BladeHeight, 0, BladeColor))
                        End If
                    End If
                Next
            End If

            If DUMPER_H > 0 Then lst3D.AddRange(GetRoundDiffuserDumper3DFigures(doc, Diameter, DumperColor, CurveResolution))
            If AirDiffuserTable.BorderWidth > 0 Then lst3D.AddRange(GetRoundDiffuserFrame3DFigures(doc, Diameter, FrameColor))

            Return lst3D
        End Function

        ''' <summary>
        ''' Profile for revolution: a flange BorderWidth wide and 1 mm thick at the base, joined to
        ''' a 1 mm wall rising to STOMIO_H at x = 0. GetPolyfaceFromRevolution receives it with half
        ''' the diameter and a fixed count of 20, not CurveResolution.
        ''' </summary>
        Private Function GetRoundDiffuserFrame3DFigures(doc As vdDocument, Diameter As Double, penColor As Color) As List(Of vdFigure)
            Dim loFigures As New List(Of vdFigure)

            Dim Thick As Double = AirDiffuserTable.BorderWidth / 1000
            Dim InternalThick As Double = 1 / 1000
            Dim Height As Double = STOMIO_H / 1000
            Dim pt0 As Point = Point.Zero
            Dim pt1 As Point = pt0.PolarLeft(Thick)
            Dim pt2 As Point = pt1.PolarUp(InternalThick)
            Dim pt3 As Point = pt2.PolarRight(Thick - InternalThick)
            Dim pt4 As Point = pt0.PolarUp(Height)
            Dim pt5 As Point = pt4.PolarLeft(InternalThick)
            Dim pline As New Polyline(True, pt0, pt1, pt2, pt3, pt5, pt4)

            loFigures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, pline, Diameter / 2, 20, penColor))

            Return loFigures
        End Function

        ''' <summary>
        ''' Closed cylinder of the full face diameter and DUMPER_H height, translated up by STOMIO_H
        ''' so it sits on the face.
        ''' </summary>
        Private Function GetRoundDiffuserDumper3DFigures(doc As vdDocument, Diameter As Double, penColor As Color, CurveResolution As Integer) As List(Of vdFigure)
            Dim loFigures As New List(Of vdFigure)

            Dim Height As Double = STOMIO_H / 1000
            Dim DumperHeight As Double = DUMPER_H / 1000

            Dim oMatrix As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
            oMatrix.TranslateMatrix(0, 0, Height)

            loFigures.Add(CommonSketches.GetCylinderPolyface(doc, Diameter, DumperHeight, CurveResolution, True, penColor, oMatrix))

            Return loFigures
        End Function

        ''' <summary>
        ''' Swirl face: 36 rotated copies of one blade profile, then a box or cylinder of the face
        ''' height as the frame. A rectangular dumper shell sized by STOMIO_L is added when DUMPER_H
        ''' is above 0, even for round faces.
        ''' </summary>
        Private Function GetSwirlDiffuser3DFiguresWithoutPlenum(doc As vdDocument, BladeColor As Color, FrameColor As Color, DumperColor As Color, CurveResolution As Integer) As List(Of vdFigure)
            Dim lst3D As New List(Of vdFigure)
            Dim Width As Double = STOMIO_W / 1000
            Dim Length As Double = STOMIO_L / 1000
            Dim Diameter As Double = STOMIO_Diam / 1000
            Dim Height As Double = STOMIO_H / 1000

            '1.create bladeprofile
            Dim oHalfLength As Double = Length / 2
            Dim lx, alfa As Double
            alfa = Geometry.Angle.DToR(8, False)
            lx = Geometry.Angle.DToR(10, False)

            ' The blade profile is a quadrilateral between 20 % and 90 % of half the stomio
            ' length, bounded by angle 0 and angle alfa.
            Dim pt1 As Point = Center.PolarRight(0.2 * oHalfLength)
            Dim pt2 As Point = Center.PolarRight(0.9 * oHalfLength)
            Dim pt3 As Point = Center.Polar(alfa, 0.2 * oHalfLength)
            Dim pt4 As Point = Center.Polar(alfa, 0.9 * oHalfLength)

            Dim BladeProfilePl As Polyline = New Polyline(True, pt1, pt2, pt4, pt3)
            ' Lowered by 2 mm and extruded Height + 4 mm, so the blade reaches 2 mm beyond both
            ' the base and the face height.
            BladeProfilePl.AddZ(-2 / 1000)

            'rotate bladeprofile, make faces etc
            For i As Integer = 0 To 35
                Dim oMatrix As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
                oMatrix.RotateZMatrix(lx * i)
                lst3D.AddRange(CommonSketches.GetExtruded3DPolyline(doc, BladeProfilePl, Height + 4 / 1000, BladeColor, CommonSketches.KapakiaStyles.upslope_and_downslope, oMatrix))
            Next

            '2. box or cylinder
            If AirDiffuserTable.FaceShape = ShapeGeometry.Rectangular Then
                lst3D.AddRange(CommonSketches.GetBoxFigures(doc, Center, Length, Width, Height, 0, FrameColor))
            Else
                lst3D.Add(CommonSketches.GetCylinderPolyface(doc, Diameter, Height, CurveResolution, True, FrameColor))
            End If

            If DUMPER_H > 0 Then lst3D.Add(GetDiffuserDumper3DPolyface(doc, Length, DumperColor))

            Return lst3D
        End Function

        ''' <summary>
        ''' Disk valve: a revolved collar at the stomio radius plus a 15 mm thick disk cylinder. No
        ''' blades, dumper or border frame are drawn.
        ''' </summary>
        Private Function GetDiskValveDiffuser3DFiguresWithoutPlenum(doc As vdDocument, BladeColor As Color, FrameColor As Color, DumperColor As Color, CurveResolution As Integer) As List(Of vdFigure)
            Dim lst3D As New List(Of vdFigure)

            Dim Thick As Double = AirDiffuserTable.BorderWidth / 1000
            Dim InternalThick As Double = 1 / 1000
            Dim Diameter As Double = STOMIO_Diam / 1000
            Dim CollarHeight As Double = 16 / 1000
            Dim CollarWidth As Double = 16 / 1000

            'collar profile
            Dim pt0 As Point = Point.Zero
            ' Open profile: 16 mm up at x = 0, 16 mm along the base, then a 45° flare 32 mm out
            ' and 32 mm up, ending at (48, 32) mm.
            Dim pt1 As Point = pt0.PolarUp(CollarHeight)
            Dim pt2 As Point = pt0.PolarRight(CollarWidth)
            Dim pt3 As Point = pt2.PolarRight(2 * CollarWidth).PolarUp(2 * CollarWidth)
            Dim pline As New Polyline(False, pt1, pt0, pt2, pt3)

            lst3D.Add(CommonSketches.GetPolyfaceFromRevolution(doc, pline, Diameter / 2, 20, FrameColor))

            'disk
            Dim DiskDiameter As Double = Diameter - 2 * CollarWidth - 0.01
            lst3D.Add(CommonSketches.GetCylinderPolyface(doc, DiskDiameter, 15 / 1000, CurveResolution, True, BladeColor))

            Return lst3D
        End Function

#End Region

    End Class

End Namespace
