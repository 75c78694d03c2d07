' Builds the 3D figures and connection ports of a tee fitting from the dimension properties it
' inherits from InformationModeler. When L1 is zero, GetAccessoryModel3DFigures returns an empty
' list. When curveResolution is zero it draws only centre lines and cross lines; otherwise it
' revolves two closed half-profiles into polyfaces, one for the straight run and one for the
' branch. The three port properties build new ConnectionPort objects on every read, each from a
' unit-length line that starts at a port position and points along its axis.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports VelmeMex.Piping.Products.Models
Imports VelmeMex.Piping.Models
Imports VelmeMex.Piping.Products.Sketches.PipeAccessorySketches
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Piping.Products
Imports VectorDraw.Professional.vdObjects

Namespace Products.Sketches.Accessories
    Public Class CouplingTee_XL
        Inherits InformationModeler
        Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub
        Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)

            Dim AccessorySketches As New List(Of vdFigure)

            ' Returns an empty list, so a model with L1 unset produces no figures at all rather
            ' than degenerate geometry.
            If L1 = 0 Then Return AccessorySketches

            Dim pipeOD1, pipeOD2, pipeOD3, DN1, DN2, DN3, d11 As Double

            pipeOD1 = Me.Pipe1_OD
            pipeOD2 = Me.Pipe2_OD
            pipeOD3 = Me.Pipe3_OD

            ' Each DN value is the matching outer diameter plus a fixed 0.006, and these widths
            ' drive the profile steps below.
            DN1 = pipeOD1 + 0.006
            DN2 = pipeOD2 + 0.006
            DN3 = pipeOD3 + 0.006

            Dim p0 As Point = Point.Zero
            Dim p1 As New Point(0, 0, 0)
            Dim p2 As New Point(0, 0 + 2 * L1, 0)
            Dim p3 As New Point(0, 0 + L1, 0)
            Dim p4 As New Point(0, 0 + L1, 0 + L1)
            Dim p5 As New Point(0, 0, 0)
            Dim p6 As New Point(0 - DN1 / 2, 0, 0)
            Dim p7 As New Point(0, 0, 0)
            Dim p8 As New Point(0 + DN1 / 2, 0, 0)
            Dim p9 As New Point(0, 0, 0)
            Dim p12 As New Point(0, 0, 0)

            ' With a zero resolution nothing is revolved: only centre lines of the run and branch
            ' are drawn, plus cross lines DN1 wide at the run ends and the branch end.
            If curveResolution = 0 Then
                Dim Line01 As New Line(p0, p2)
                AccessorySketches.Add(Line01.ToVdline(doc, myColor))
                Dim Line02 As New Line(p3, p4)
                AccessorySketches.Add(Line02.ToVdline(doc, myColor))
                Dim Line03 As New Line(p6, p8)
                AccessorySketches.Add(Line03.ToVdline(doc, myColor))

                ' The second cross line is moved with PolarUp(L1) and then has Z forced to L1, so
                ' it lies at the far end of the branch centre line drawn from p3 to p4.
                p6 = p6.PolarUp(L1)
                p6.Z = L1
                p8 = p8.PolarUp(L1)
                p8.Z = L1

                Dim Line04 As New Line(p6, p8)
                AccessorySketches.Add(Line04.ToVdline(doc, myColor))

                p6 = New Point(0 - DN1 / 2, 0 + 2 * L1, 0)
                p8 = New Point(0 + DN1 / 2, 0 + 2 * L1, 0)

                Dim Line04_2 As New Line(p6, p8)
                AccessorySketches.Add(Line04_2.ToVdline(doc, myColor))

                Return AccessorySketches
            End If
            ' d11 is the part of L6 beyond pipeOD1, and half of it sets the step out from p1 to p2
            ' in both profile variants.
            d11 = L6 - pipeOD1
            Dim pl As New Polyline
            ' This uses exact Double equality, so the two outer diameters must match exactly for
            ' the simpler eight-point profile to be used. In that profile, equal PolarDown and
            ' PolarRight steps give the corners at p4 and p7 a 45-degree chamfer.
            If pipeOD1 = pipeOD3 Then
                p1 = p0.PolarUp(L1 + L3)
                p2 = p1.PolarLeft(d11 / 2)
                p3 = p2.PolarDown(L7)
                p4 = p3.PolarDown((L6 - DN3) / 2).PolarRight((L6 - DN3) / 2)

                p5 = p0.PolarLeft((L4 - pipeOD1) / 2)
                p6 = p5.PolarUp(L7)
                p7 = p6.PolarUp((L4 - DN1) / 2).PolarRight((L4 - DN1) / 2)

                pl = New Polyline(True, {p0, p1, p2, p3, p4, p7, p6, p5})
            Else
                ' When the diameters differ, the profile steps inward by (DN1 - DN3) / 2 at height
                ' L1 + DN2 / 2. For example, with pipeOD1 = 0.110 and pipeOD3 = 0.090 the DN
                ' values are 0.116 and 0.096, so the step is 0.010.
                Dim p2_ As Point = p0.PolarUp(L1 + 0.5 * DN2)
                Dim p3_ As Point = p2_.PolarUp((DN1 - DN3) / 2).PolarRight((DN1 - DN3) / 2)
                p1 = p0.PolarUp(L1 + L3).PolarRight((DN1 - DN3) / 2)
                p2 = p1.PolarLeft(d11 / 2)
                p3 = p2.PolarDown(L7)

                p4 = p3.PolarDown((L6 - DN3) / 2).PolarRight((L6 - DN3) / 2)
                ' p9 and p12 take X from the chamfer end and Y from the step points, which closes
                ' the twelve-point outline with square corners.
                p9.X = p4.X : p9.Y = p3_.Y

                p5 = p0.PolarLeft((L4 - pipeOD1) / 2)
                p6 = p5.PolarUp(L7)
                p7 = p6.PolarUp((L4 - DN1) / 2).PolarRight((L4 - DN1) / 2)
                p12.X = p7.X : p12.Y = p2_.Y

                pl = New Polyline(True, {p0, p2_, p3_, p1, p2, p3, p4, p9, p12, p7, p6, p5})
            End If

            ' The run profile is turned a quarter turn about X before revolution.
            Dim mat As New Matrix
            mat.RotateXMatrix(-Math.PI / 2)


            AccessorySketches.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pl, pipeOD1 / 2, curveResolution, myColor, mat))

            ' A zero L5 selects an outline with angled edges built from p3 with Polar; any other
            ' value gives a six-point outline with a single chamfer.
            If L5 = 0 Then
                p1 = p0.PolarUp(L2)
                p2 = p1.PolarLeft(L10)
                p3 = p2.PolarDown(L8)
                p4 = p3.Polar(3.665191429188092, L9 / 2)
                Dim p6_ As Point = p4.PolarDown(L9 / 2)
                Dim p7_ As Point = p6_.Polar(-0.5235987755982988, L9 / 2)
                p5 = p0.PolarLeft(L10)

                pl = New Polyline(True, {p0, p1, p2, p3, p4, p6_, p7_, p5})
            Else
                p1 = p0.PolarUp(L2)
                p2 = p1.PolarLeft((L5 - pipeOD2) / 2)
                p3 = p2.PolarDown(L7)
                p4 = p3.PolarDown((L5 - DN2) / 2).PolarRight((L5 - DN2) / 2)
                p5 = p0.PolarLeft((DN2 - pipeOD2) / 2)

                pl = New Polyline(True, {p0, p1, p2, p3, p4, p5})
            End If

            Dim mat2 As New Matrix
            ' Moving the branch solid to Y = L1 matches the Y of the Port2 position used by
            ' Vector2.
            mat2.TranslateMatrix(0, L1, 0)

            AccessorySketches.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pl, pipeOD2 / 2, curveResolution, myColor, mat2))


            Return AccessorySketches

        End Function
        Private ReadOnly Property Vector1 As Line
            Get
                Dim PORT1point As Point = Point.Zero
                Return New Line(PORT1point, New Point(PORT1point.X, PORT1point.Y + 1, PORT1point.Z))
            End Get
        End Property
        Private ReadOnly Property Vector2 As Line
            Get
                ' Port2 sits at Y = L1 and Z = L2, and its direction points along +Z.
                Dim PORT2point As New Point(0, L1, L2)
                Return New Line(PORT2point, New Point(PORT2point.X, PORT2point.Y, PORT2point.Z + 1))
            End Get
        End Property
        Private ReadOnly Property Vector3 As Line
            Get
                Dim PORT3point As New Point(0, L1 + L3, 0)
                Return New Line(PORT3point, New Point(PORT3point.X, PORT3point.Y + 1, PORT3point.Z))
            End Get
        End Property
        ''' <summary>
        ''' Each port also receives another port's vector, here Vector2, as an extra argument.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Return New ConnectionPort(Vector1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Vector2, 0.08)
            End Get
        End Property
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Return New ConnectionPort(Vector2, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Purple, "Port2", Nothing, Vector1, 0.08)
            End Get
        End Property
        Public ReadOnly Property ConnectionPort3 As ConnectionPort
            Get
                Return New ConnectionPort(Vector3, AccessoryModel.Port3, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Blue, "Port3", Nothing, Vector2, 0.08)
            End Get
        End Property
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim myPorts As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            myPorts.Add(ConnectionPort1)
            myPorts.Add(ConnectionPort2)
            myPorts.Add(ConnectionPort3)
            Return myPorts
        End Function
        ''' <summary>
        ''' Only Port1 and Port2 can be returned here; forElement and extraData are ignored, and any
        ''' direction other than Inlet or Outlet gives Nothing, so Port3 is reachable only through
        ''' GetConnectionPorts.
        ''' </summary>
        Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return ConnectionPort2
            End Select
            Return Nothing
        End Function
    End Class
End Namespace
