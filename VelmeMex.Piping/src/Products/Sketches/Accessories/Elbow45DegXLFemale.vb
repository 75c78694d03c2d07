' Builds the display geometry and connection ports of a larger 45-degree female elbow with the
' same leg layout as the standard one: the first leg runs along +Y for L1, and the second ends at
' (0, 1.707·L1, 0.707·L1). One profile serves every material: a socket of wall L10 with an outer
' shoulder L3 wide and L7 long, revolved at both ends and joined by a 45° torus. Ports are rebuilt
' on each read, with Inlet mapped to Port1 and Outlet to Port2.
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches.Accessories

    Public Class Elbow45DegXLFemale
        Inherits InformationModeler

        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

#Region "3D Sketches of the Ductwork"

        ''' <summary>
        ''' Returns an empty list when L1 is 0. When curveResolution is 0, it draws only the
        ''' centreline and two end ticks.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As vdDocument, ByVal renderMode As ViewTypes3D, ByVal myColor As Color, ByVal lAssemblyView As Boolean, ByVal curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
            Dim figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            'this model has not valid thickness or length
            If L1 = 0 Then Return figures

            If curveResolution = 0 Then
                'In Pseudo 2d
                Dim p0 As New Point(0, 0, 0)
                Dim p1 As New Point(0, L1, 0)
                Dim p2 As New Point(0, 1.707 * L1, 0.707 * L1)
                Dim p3 As New Point(-Pipe1_OD / 2, 0, 0)
                Dim p4 As New Point(Pipe1_OD / 2, 0, 0)
                Dim pline As New Polyline(New Point() {p0, p1, p2})
                figures.Add(pline.ToVdPolyline(doc, myColor))
                Dim xline As New Line(p3, p4)
                figures.Add(xline.ToVdline(doc, myColor))

                p3 = p3.PolarUp(1.707 * L1)
                p3.Z = 0.707 * L1
                p4 = p4.PolarUp(1.707 * L1)
                p4.Z = 0.707 * L1
                xline = New Line(p3, p4)
                figures.Add(xline.ToVdline(doc, myColor))
            Else
                'proper 3d
                Dim rOD = Pipe1_OD
                ' rODX is the outer diameter of the socket wall, used to size the chamfer.
                Dim rODX = rOD + 2 * L10
                Dim p0 = New Point(0, 0, 0)
                Dim pA = p0.PolarUp(L1 - L11)
                Dim pB = pA.PolarLeft(L10)
                Dim p1 = p0.PolarLeft((L3 - rOD) / 2)
                Dim p2 = p1.PolarUp(L7)
                ' p3 lands at X = −L10, so the chamfer meets the socket wall at pB's X. For L3 =
                ' 0.05, rOD = 0.032 and L10 = 0.002: p1.X = −0.009, and p3.X = −0.009 + 0.007 =
                ' −0.002.
                Dim p3 = p2.PolarUp((L3 - rODX) / 2).PolarRight((L3 - rODX) / 2)
                Dim plineProfile = New Polyline(True, {p0, pA, pB, p3, p2, p1})
                Dim rotX As New VectorDraw.Geometry.Matrix
                rotX.RotateXMatrix(-Math.PI / 2)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, rOD / 2, curveResolution, myColor, rotX))
                'rotate 135 degrees
                Dim rotX2 As New VectorDraw.Geometry.Matrix
                ' A half turn plus −45° mirrors the far copy, and the translation equals the far
                ' leg end (0, 1.707·L1, 0.707·L1).
                rotX2.RotateXMatrix(Math.PI)
                rotX2.RotateXMatrix(-45 / 180 * Math.PI)
                rotX2.TranslateMatrix(0, L1 + L1 * 0.707, L1 * 0.707)
                figures.Add(CommonSketches.GetPolyfaceFromRevolution(doc, plineProfile, rOD / 2, curveResolution, myColor, rotX2))


                'so now find the distant where the vectors will cross, this determines the central point of a torus
                Dim RectCrossDist2 = L11 / Math.Tan(22.5 / 180 * Math.PI)
                ' The bend radius L11 / tan 22.5° makes the arc's tangent length L11, starting at
                ' Y = L1 − L11.
                Dim pRotR = New Matrix
                pRotR.RotateZMatrix(Math.PI / 2)
                pRotR.RotateXMatrix(Math.PI / 2)
                pRotR.TranslateMatrix(0, L1 - L11, 0)
                figures.Add(CommonSketches.GetPolyfaceFromTorus(doc, Math.PI / 4, False,
                                                                RectCrossDist2, rOD / 2, curveResolution, , myColor, pRotR))

            End If

            Return figures


        End Function

#End Region

#Region "Connection Ports"

        ''' <summary>
        ''' A unit line from the origin along +Y, the first leg's direction.
        ''' </summary>
        Private ReadOnly Property Vector1 As Line
            Get
                Dim Pleg = New Point(0, 0, 0)
                Return New Line(Pleg, New Point(0, 1, 0))
            End Get
        End Property

        ''' <summary>
        ''' A line of length 1 from the far leg end, along the second leg's direction.
        ''' </summary>
        Private ReadOnly Property Vector2 As Line
            Get
                Dim pLeft = New Point(0, L1, 0) 'the vector1
                Dim pBestar = New Point(0, 1.707 * L1, 0.707 * L1)
                Dim pB = New Point(pBestar)
                pB.SetOffset(New Line(pLeft, pBestar), 1)

                Return New Line(pBestar, pB)
            End Get
        End Property

        ''' <summary>
        ''' Rebuilt on every read; Port1 as Inlet, with Vector2 as the companion line.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim vec1 = Me.Vector1
                Dim vec2 = Me.Vector2
                'trim them both
                vec2.ToPoint.SetOffset(vec1, -System.Math.Sqrt(2))

                Return New ConnectionPort(vec1, AccessoryModel.Port1, ModelConnection.Directions.Inlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, vec2)
            End Get
        End Property

        ''' <summary>
        ''' Swaps the two lines relative to ConnectionPort1 and uses Port2 as Outlet.
        ''' </summary>
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Dim vec1 = Me.Vector2
                Dim vec2 = Me.Vector1
                'trim them both
                vec2.ToPoint.SetOffset(vec1, -System.Math.Sqrt(2))

                Return New ConnectionPort(vec1, AccessoryModel.Port2, ModelConnection.Directions.Outlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, vec2)
            End Get

        End Property

        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)

            Dim ports As New ExtendedList(Of ConnectionPort)
            'in pseudo 3d
            ports.Add(ConnectionPort1)
            ports.Add(ConnectionPort2)

            Return ports

        End Function

        ''' <summary>
        ''' Inlet gives ConnectionPort1 and Outlet gives ConnectionPort2; any other direction
        ''' returns Nothing.
        ''' </summary>
        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe,
                                                    Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Dim result As ConnectionPort = Nothing

            Select Case flow
                Case ModelConnection.Directions.Inlet
                    result = ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    result = ConnectionPort2
                Case Else

            End Select

            Return result
        End Function

#End Region

    End Class

End Namespace
