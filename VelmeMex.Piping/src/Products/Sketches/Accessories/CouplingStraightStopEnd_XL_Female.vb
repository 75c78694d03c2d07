' Builds the figures and the single connection port for the XL female stop-end coupling, whose cap
' diameter D1 is 0.006 larger than Pipe1_OD. GetAccessoryModel3DFigures returns nothing for a zero
' L0 and a flat axis line plus cap outline for a zero CurveResolution. Otherwise it revolves a
' half-profile through GetPolyfaceFromRevolution. Only the copper/steel OD unit system fills that
' profile. ConnectionPort1 is rebuilt on each read and returned for both inlet and outlet lookups.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Piping.Products.ModelConnection

Namespace Products.Sketches.Accessories
    Public Class CouplingStraightStopEnd_XL_Female
        Inherits InformationModeler
        Public Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As ViewTypes3D, MyColor As Color, lAssemblyView As Boolean, CurveResolution As Int32, Optional extraData As ModelerExtraData = Nothing) As List(Of vdPrimaries.vdFigure)
            Dim myList As New List(Of vdPrimaries.vdFigure)
            If L0 = 0 Then Return myList
            Dim D0 As Double = Pipe1_OD
            ' D1 is D0 plus 0.006; e.g. D0 = 0.022 gives D1 = 0.028, so the wireframe cap spans x
            ' = -0.014 to 0.014.
            Dim D1 As Double = D0 + 0.006
            Dim P1 As Point = point.Zero

            Dim P3 As New Point(0, L0, 0)
            Dim P4 As New Point(-D1 / 2, L0, 0)
            Dim P5 As New Point(D1 / 2, L0, 0)
            Dim P6 As New Point(-D1 / 2, L0 / 2, 0)
            Dim P7 As New Point(D1 / 2, L0 / 2, 0)
            If CurveResolution = 0 Then

                Dim L1 As New Line(P1, P3)
                myList.Add(L1.ToVdline(doc, MyColor, 0))

                Dim PL1 As New Polyline({P6, P4, P5, P7})
                myList.Add(PL1.ToVdPolyline(doc, MyColor, 0, Polyline.ClosedFlagArgument.Closed))

                Return myList
            End If

            'Revolution Body
            Dim myPL As New Polyline()
            ' For any other unit system, myPL stays the new empty Polyline and is revolved as it
            ' is.
            Select Case AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD

                    P3 = P1.PolarUp(L1)
                    P4 = P3.PolarRight(D0 / 2)
                    P5 = P4.PolarUp(L0 - L1)
                    P6 = P5.PolarLeft(D1 / 2)
                    P7 = P1.PolarLeft((L3 - D0) / 2)
                    Dim P8 = P7.PolarUp(L7)
                    ' P9 is a 45-degree chamfer up and right from P8 that lands at x = (D0 - D1)/2
                    ' = -0.003, the same x as P6, so the P6–P9 edge is vertical; P3 through P7 are
                    ' reassigned as profile points here.
                    Dim P9 = P8.PolarUp((L3 - D1) / 2).PolarRight((L3 - D1) / 2)
                    myPL = New Polyline(True, {P1, P3, P4, P5, P6, P9, P8, P7})

            End Select
            Dim myM1 As New VectorDraw.Geometry.Matrix()
            myM1.RotateXMatrix(-Math.PI / 2)
            ' Half of D0 is passed with the profile, and the quarter turn about X matches the one
            ' used for the non-XL coupling.
            myList.Add(GetPolyfaceFromRevolution(doc, myPL, D0 / 2, CurveResolution, MyColor, myM1))

            Return myList
        End Function

        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                'Flow into pipe
                Dim P1 As Point = Point.Zero
                Dim ln As New Line(P1, New Point(0, 1, 0))
                Return New ConnectionPort(ln, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Red, "Port1")
            End Get
        End Property

        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            Dim myList As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            myList.Add(ConnectionPort1)
            Return myList
        End Function

        ''' <summary>
        ''' Inlet and Outlet both return the single port; any other direction gives Nothing.
        ''' </summary>
        Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet, ModelConnection.Directions.Outlet
                    Return ConnectionPort1
            End Select
            Return Nothing
        End Function
    End Class
End Namespace
