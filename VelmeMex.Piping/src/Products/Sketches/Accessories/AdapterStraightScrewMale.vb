' Builds the 3D figures and the two connection ports of this adapter. GetAccessoryModel3DFigures
' picks one of three profile builders from the DN view units of Port1. Each builder lays out a 2D
' profile as points stepped from the origin, closes them into polylines and revolves them with a
' matrix carrying an X rotation of -π/2. It then adds a hexagon nut figure placed by a Y
' translation. When lAssemblyView is False the threaded edge is replaced by points from
' InsertThreadPointsAcrossSegment_NEW; in assembly view that edge is just two plain corners.
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings

Namespace Products.Sketches.Accessories
Public Class AdapterStraightScrewMale
Inherits InformationModeler

    Sub New(ByVal Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D, ByVal MyColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' The early exits below hand back this empty list, so callers get zero figures, not
        ' Nothing, when L0 or CurveResolution is zero.
        Dim Figures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' Ellen≈rzÈs
        If Me.L0 = 0 OrElse CurveResolution = 0 Then Return Figures

        ' Only Port1's view units decide which profile is drawn; Port2's settings are not
        ' consulted here.
        Select Case Me.AccessoryModel.Port1.DNViewUnits

            Case ModelConnection.PipeDNViewUnits.PP_R_OD

                Figures = Me.AdapterStraightScrewMale_PP_R_OD(doc, MyColor, lAssemblyView, CurveResolution)

            Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD

                Figures = Me.AdapterStraightScrewMale_Copper_Soldered(doc, MyColor, lAssemblyView, CurveResolution)

            Case ModelConnection.PipeDNViewUnits.PEX

                Figures = Me.AdapterStraightScrewMale_PEX(doc, MyColor, lAssemblyView, CurveResolution)

        End Select

        ' Still the empty list when Port1's DNViewUnits is none of PP_R_OD, Cu_Steel_OD or PEX,
        ' since no Case matches.
        Return Figures
    End Function

    ''' <summary>
    ''' Returns the body in MyColor plus a Goldenrod insert and nut. Pt02 sits L0 - L1 above the
    ''' origin and Pt03 shares that height, so adding L2 + L3 - (L0 - L1) puts Pt05 at exactly L2 +
    ''' L3, the Y shift later given to the nut. Example: L0 0.05, L1 0.02, L2 0.015, L3 0.01 gives
    ''' Pt02 at 0.03 and Pt05 at 0.025.
    ''' </summary>
    Friend Default ReadOnly Property AdapterStraightScrewMale_PP_R_OD(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal MyColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Get
            Dim Figures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Pl1 As VelmeMex.Geometry.Polyline
            Dim Pl2 As New VelmeMex.Geometry.Polyline

            ' Variables
            Dim Pipe1_OuterDiameter As Double = Me.Pipe1_OD
            Dim Pipe2_OuterDiameter As Double = Me.Pipe2_OD
            Dim Pipe2_InnerDiameter As Double = Me.Pipe2_OD - Me.Pipe2_Thickness
            ' Half the gap between the two diameters, as an absolute value; the sign comes back
            ' through the PolarRight/PolarLeft choice. Example: Pipe1_OD 0.020, Pipe2_OD 0.025,
            ' Pipe2_Thickness 0.002 give an inner value of 0.023 and 0.0015 here; 0.023 is not
            ' below 0.020, so Pt03 steps left.
            Dim RadialDifference As Double = Math.Abs(Pipe1_OuterDiameter - Pipe2_InnerDiameter) / 2
            ' Also an absolute half difference, between L5 and Pipe2_OD; the detailed branch
            ' restores its direction by comparing the two.
            Dim LengthDifference As Double = Math.Abs(Me.L5 - Pipe2_OuterDiameter) / 2
            Dim Length_Rubber As Double = Me.L4
            ' Unlike the two values above, this one keeps its sign, so an L4 smaller than Pipe1_OD
            ' hands a negative distance to the PolarLeft call on the origin.
            Dim LengthDifference_Rubber As Double = (Length_Rubber - Pipe1_OuterDiameter) / 2


            ' In assembly view Pt04 is raised from Pt03 by L6 + L2 + L3 - (L0 - L1), which lands
            ' it at L2 + L3 + L6, the Y of ConnectionPort2. Pt07 then drops L6 back to the L2 + L3
            ' level of Pt05.
            If lAssemblyView Then

                Dim OriginPoint As Point = Point.Zero
                Dim Pt02 As Point = OriginPoint.PolarUp(Me.L0 - Me.L1)
                Dim Pt03 As Point
                If Pipe2_InnerDiameter < Pipe1_OuterDiameter Then
                    Pt03 = Pt02.PolarRight(RadialDifference)
                Else
                    Pt03 = Pt02.PolarLeft(RadialDifference)
                End If
                Dim Pt04 As Point = Pt03.PolarUp(Me.L6 + Me.L2 + Me.L3 - (Me.L0 - Me.L1))
                Dim Pt05 As Point = Pt03.PolarUp(Me.L2 + Me.L3 - (Me.L0 - Me.L1))
                Dim Pt06 As Point = Pt04.PolarLeft((Me.L5 - Pipe2_InnerDiameter) / 2)
                Dim Pt07 As Point = Pt06.PolarDown(Me.L6)
                Dim Pt08 As Point = Pt07.PolarLeft((Me.L7 - Me.L5) / 2)
                Dim Pt09 As Point = OriginPoint.PolarLeft(LengthDifference_Rubber)
                Dim Pt10 As Point = Pt09.PolarUp(Me.L2)
                Dim Pt11 As Point = Pt10.PolarLeft((Me.L7 - Length_Rubber) / 2)

                ' Pl1 is the closed body outline and Pl2 the closed insert; they share the vertex
                ' Pt05, while Pt04, Pt06 and Pt07 belong to Pl2 only.
                Pl1 = New VelmeMex.Geometry.Polyline(True, New Point() {OriginPoint, Pt02, Pt03, Pt05, Pt08, Pt11, Pt10, Pt09})
                Pl2 = New VelmeMex.Geometry.Polyline(True, New Point() {Pt05, Pt04, Pt06, Pt07})

            Else

                ' In the detailed view Pt04 is only L1 above Pt03, putting it at height L0, and
                ' the threaded edge runs from Pt06 down to Pt07 at height L2 + L3 + L6.
                Dim OriginPoint As Point = Point.Zero
                Dim Pt02 As Point = OriginPoint.PolarUp(Me.L0 - Me.L1)
                Dim Pt03 As Point
                If Pipe2_InnerDiameter < Pipe1_OuterDiameter Then
                    Pt03 = Pt02.PolarRight(RadialDifference)
                Else
                    Pt03 = Pt02.PolarLeft(RadialDifference)
                End If
                Dim Pt04 As Point = Pt03.PolarUp(Me.L1)
                Dim Pt05 As Point = Pt03.PolarUp(Me.L2 + Me.L3 - (Me.L0 - Me.L1))
                Dim Pt06 As Point = Pt04.PolarLeft(Me.Pipe2_Thickness)
                Dim Pt07 As Point = Pt06.PolarDown(Me.L0 - Me.L6 - Me.L2 - Me.L3)
                Dim Pt08 As Point
                ' PolarLeft when L5 exceeds Pipe2_OD and PolarRight otherwise turns the absolute
                ' LengthDifference back into a signed step. Example: L5 0.03 and Pipe2_OD 0.025
                ' give 0.0025 to the left.
                If Me.L5 > Pipe2_OuterDiameter Then
                    Pt08 = Pt07.PolarLeft(LengthDifference)
                Else
                    Pt08 = Pt07.PolarRight(LengthDifference)
                End If

                Dim Pt09 As Point = Pt08.PolarDown(Me.L6)
                Dim Pt10 As Point = Pt09.PolarLeft((Me.L7 - Me.L5) / 2)
                Dim Pt11 As Point = OriginPoint.PolarLeft(LengthDifference_Rubber)
                Dim Pt12 As Point = Pt11.PolarUp(Me.L2)
                Dim Pt13 As Point = Pt12.PolarLeft((Me.L7 - Length_Rubber) / 2)

                ' Pt10 takes the place Pt08 had in assembly view: (L7 - L5) / 2 left of Pt09, at
                ' height L2 + L3.
                Pl1 = New VelmeMex.Geometry.Polyline(True, New Point() {OriginPoint, Pt02, Pt03, Pt05, Pt10, Pt13, Pt12, Pt11})

                ' Thread Points
                Pl2.Vertexes.Add(New Vertex(Pt05))
                Pl2.Vertexes.Add(New Vertex(Pt04))
                ' Pt06 and Pt07 themselves are not added; only the points the helper returns for
                ' that segment, computed with Pipe2_Pitch, go between Pt04 and Pt08.
                For Each Pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(Pt06, Pt07, Pipe2_Pitch)
                    Pl2.Vertexes.Add(New Vertex(Pt))
                Next
                Pl2.Vertexes.Add(New Vertex(Pt08))
                Pl2.Vertexes.Add(New Vertex(Pt09))

            End If

            ' One matrix serves all three figures, so the order of calls below matters.
            Dim RotationMatrix As New VectorDraw.Geometry.Matrix
            RotationMatrix.RotateXMatrix(-Math.PI / 2)
            ' Body and insert get the same Pipe1_OD / 2 argument and differ only in colour, the
            ' insert Pl2 being Goldenrod.
            Figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Pl1, Pipe1_OuterDiameter / 2, CurveResolution, MyColor, RotationMatrix))
            Figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Pl2, Pipe1_OuterDiameter / 2, CurveResolution, System.Drawing.Color.Goldenrod, RotationMatrix))

            ' The Y shift of L2 + L3 is added only after both revolutions were requested with the
            ' rotation alone, so the nut call is the only one made with the shifted matrix.
            RotationMatrix.TranslateMatrix(0, Me.L2 + Me.L3, 0)
            Figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, Me.L5, Me.L6, CurveResolution, System.Drawing.Color.Goldenrod, RotationMatrix))

            Return Figures
        End Get
    End Property

    ''' <summary>
    ''' The press-ring figures come first in the returned list, followed by the revolved body and
    ''' then the nut, both of these in MyColor.
    ''' </summary>
    Private ReadOnly Property AdapterStraightScrewMale_PEX(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal MyColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Get
            Dim Figures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Pl1 As New VelmeMex.Geometry.Polyline
            Dim Pl2 As New VelmeMex.Geometry.Polyline

            ' Variables
            Dim Pipe2_OuterDiameter As Double = Me.Pipe2_OD
            Dim Pipe2_InnerDiameter As Double = Pipe2_OuterDiameter - Me.Pipe2_Thickness

            ' This matrix goes only to the press-ring helper; body and nut get their own matrices
            ' below.
            Dim RotationMatrix As New VectorDraw.Geometry.Matrix
            RotationMatrix.RotateXMatrix(-Math.PI / 2)
            Figures.AddRange(PipeAccessorySketches.SpareParts_PE_AL_PE_PressRing_New(doc, Me.AccessoryModel.Port1, CurveResolution, RotationMatrix))


            ' Assembly view goes up to L2 + L6, across by (L5 - inner diameter) / 2 and down L6 to
            ' height L2. It then closes back through Pt06 and Pt05, which sit Pipe2_Thickness left
            ' of the origin at heights L2 and 0.
            If lAssemblyView Then

                Dim Pt01 As Point = Point.Zero
                Dim Pt02 As Point = Pt01.PolarUp(Me.L2 + Me.L6)
                Dim Pt03 As Point = Pt02.PolarLeft((Me.L5 - Pipe2_InnerDiameter) / 2)
                Dim Pt04 As Point = Pt03.PolarDown(Me.L6)
                Dim Pt05 As Point = Pt01.PolarLeft(Pipe2_Thickness)
                Dim Pt06 As Point = Pt05.PolarUp(Me.L2)


                Pl1 = New VelmeMex.Geometry.Polyline(True, New Point() {Pt01, Pt02, Pt03, Pt04, Pt06, Pt05})

            Else

                ' The thread runs from Pt02 down to Pt03 at height L2 + L6, because L0 - L3 - (L0
                ' - L6 - L2 - L3) = L2 + L6. Pt04 steps by (L5 - Pipe2_OD) / 2 and Pt05 drops L6
                ' to height L2. Example: L0 0.06, L2 0.012, L3 0.01, L6 0.008 gives Pt01 at 0.05
                ' and Pt03 at 0.02.
                Dim OriginPoint As Point = Point.Zero
                Dim Pt01 As Point = OriginPoint.PolarUp(Me.L0 - Me.L3)
                Dim Pt02 As Point = Pt01.PolarLeft(Me.Pipe2_Thickness)
                Dim Pt03 As Point = Pt02.PolarDown(Me.L0 - Me.L6 - Me.L2 - Me.L3)
                Dim Pt04 As Point = Pt03.PolarLeft((Me.L5 - Pipe2_OuterDiameter) / 2)
                Dim Pt05 As Point = Pt04.PolarDown(Me.L6)
                Dim Pt06 As Point = OriginPoint.PolarLeft(Me.Pipe2_Thickness)
                Dim Pt07 As Point = Pt06.PolarUp(Me.L2)

                ' Vertices are added one by one so the thread points can be spliced in between
                ' Pt01 and Pt04. The order ends back at Pt07 and Pt06, and IsClosed joins Pt06 to
                ' the origin.
                Pl1.Vertexes.Add(New Vertex(OriginPoint))
                Pl1.Vertexes.Add(New Vertex(Pt01))
                ' Thread Points
                For Each Pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(Pt02, Pt03, Pipe2_Pitch)
                    Pl1.Vertexes.Add(New Vertex(Pt))
                Next

                Pl1.Vertexes.Add(New Vertex(Pt04))
                Pl1.Vertexes.Add(New Vertex(Pt05))
                Pl1.Vertexes.Add(New Vertex(Pt07))
                Pl1.Vertexes.Add(New Vertex(Pt06))

                ' Polyline Is Closed
                Pl1.IsClosed = True

            End If


            ' Matrix_1 gets an L3 shift along Y on top of the rotation; Matrix_2 gets L3 + L2 for
            ' the nut.
            Dim Matrix_1 As New VectorDraw.Geometry.Matrix
            Matrix_1.RotateXMatrix(-Math.PI / 2)
            Matrix_1.TranslateMatrix(0, Me.L3, 0)
            ' The revolution argument here is Pipe2_InnerDiameter / 2, where the other two
            ' variants pass Pipe1_OD / 2.
            Figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Pl1, Pipe2_InnerDiameter / 2, CurveResolution, MyColor, Matrix_1))

            Dim Matrix_2 As New VectorDraw.Geometry.Matrix
            Matrix_2.RotateXMatrix(-Math.PI / 2)
            Matrix_2.TranslateMatrix(0, Me.L3 + Me.L2, 0)
            Figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, Me.L5, Me.L6, CurveResolution, MyColor, Matrix_2))


            Return Figures
        End Get
    End Property

    ''' <summary>
    ''' Draws one revolved body and the nut, both in MyColor, reusing one matrix that is shifted by
    ''' L2 after the body call.
    ''' </summary>
    Private ReadOnly Property AdapterStraightScrewMale_Copper_Soldered(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal MyColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Get
            Dim Figures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim Pl1 As New VelmeMex.Geometry.Polyline
            Dim Pl2 As New VelmeMex.Geometry.Polyline

            ' Variables
            Dim Pipe1_OuterDiameter As Double = Me.Pipe1_OD
            Dim Pipe2_OuterDiameter As Double = Me.Pipe2_OD
            ' The inner diameter is OD minus the wall on both sides; e.g. OD 0.022 and thickness
            ' 0.001 give 0.020.
            Dim Pipe2_InnerDiameter As Double = Pipe2_OuterDiameter - 2 * Me.Pipe2_Thickness
            Dim RadialDifference As Double = Math.Abs(Pipe1_OuterDiameter - Pipe2_InnerDiameter) / 2
            Dim LengthDifference As Double = Math.Abs(Me.L5 - Pipe2_OuterDiameter) / 2
            ' A fixed 0.002 in model units, used as the distance of Pt07 (assembly) or Pt11
            ' (detailed) to the left of the origin.
            Dim Copper_Pin_Adjustment As Double = 2 / 1000
            Dim Pipe1_OuterDiameter_Smaller_Adjustment As Double = Pipe1_OuterDiameter + 2 * Copper_Pin_Adjustment

            If lAssemblyView Then

                Dim OriginPoint As Point = Point.Zero
                Dim Pt02 As Point = OriginPoint.PolarUp(Me.L2 + Me.L6)
                Dim Pt03 As Point = Pt02.PolarLeft(Math.Abs(Me.L5 - Pipe1_OuterDiameter) / 2)
                Dim Pt04 As Point = Pt03.PolarDown(Me.L6)

                Dim Pt07 As Point = OriginPoint.PolarLeft(Copper_Pin_Adjustment)
                Dim Pt08 As Point = Pt07.PolarUp(Me.L2)
                Pl1 = New VelmeMex.Geometry.Polyline(True, New Point() {OriginPoint, Pt02, Pt03, Pt04, Pt08, Pt07})

            Else

                ' Detailed view follows the PP_R_OD profile without the L3 term. The thread runs
                ' from Pt05 at height L0 down to Pt06 at L2 + L6, and Pt08 drops L6 to height L2,
                ' the nut's Y shift below.
                Dim OriginPoint As Point = Point.Zero
                Dim Pt02 As Point = OriginPoint.PolarUp(Me.L0 - Me.L1)
                Dim Pt03 As Point
                If Pipe2_InnerDiameter < Pipe1_OuterDiameter Then
                    Pt03 = Pt02.PolarRight(RadialDifference)
                Else
                    Pt03 = Pt02.PolarLeft(RadialDifference)
                End If
                Dim Pt04 As Point = Pt03.PolarUp(Me.L1)
                Dim Pt05 As Point = Pt04.PolarLeft(Me.Pipe2_Thickness)
                Dim Pt06 As Point = Pt05.PolarDown(Me.L0 - Me.L6 - Me.L2)
                Dim Pt07 As Point
                If Me.L5 > Pipe2_OuterDiameter Then
                    Pt07 = Pt06.PolarLeft(LengthDifference)
                Else
                    Pt07 = Pt06.PolarRight(LengthDifference)
                End If
                Dim Pt08 As Point = Pt07.PolarDown(Me.L6)

                Dim Pt11 As Point = OriginPoint.PolarLeft(Copper_Pin_Adjustment)
                Dim Pt12 As Point = Pt11.PolarUp(Me.L2)

                ' Body and thread share this one polyline, so the thread points sit between Pt04
                ' and Pt07 of Pl1 itself.
                Pl1.Vertexes.Add(New Vertex(OriginPoint))
                Pl1.Vertexes.Add(New Vertex(Pt02))
                Pl1.Vertexes.Add(New Vertex(Pt03))
                Pl1.Vertexes.Add(New Vertex(Pt04))
                ' Thread Points
                For Each Pt As Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(Pt05, Pt06, Pipe2_Pitch)
                    Pl1.Vertexes.Add(New Vertex(Pt))
                Next
                Pl1.Vertexes.Add(New Vertex(Pt07))
                Pl1.Vertexes.Add(New Vertex(Pt08))
                Pl1.Vertexes.Add(New Vertex(Pt12))
                Pl1.Vertexes.Add(New Vertex(Pt11))

                ' Polyline Is Closed
                Pl1.IsClosed = True

            End If

            Dim RotationMatrix As New VectorDraw.Geometry.Matrix
            RotationMatrix.RotateXMatrix(-Math.PI / 2)
            Figures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Pl1, Pipe1_OuterDiameter / 2, CurveResolution, MyColor, RotationMatrix))

            ' The nut shift is L2 here, the height of Pt08, where the PP_R_OD variant uses L2 +
            ' L3.
            RotationMatrix.TranslateMatrix(0, Me.L2, 0)
            Figures.Add(PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, Me.L5, Me.L6, CurveResolution, MyColor, RotationMatrix))

            Return Figures
        End Get
    End Property

#Region "Connection Ports"

    ''' <summary>
    ''' A new ConnectionPort is built on every read. Its line runs one unit from the origin along
    ''' +Y, giving the inlet position and direction; the empty argument leaves that optional
    ''' parameter at its default.
    ''' </summary>
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim P1 As New Point(0, 0, 0)
            Dim Ln As New Line(P1, New Point(P1.X, P1.Y + 1, P1.Z))

            Return New ConnectionPort(Ln, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Red, "Port1")
        End Get
    End Property

    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            ' The same Y of L2 + L3 + L6 is used whichever variant drew the figures; it equals the
            ' height of Pt04 in the PP_R_OD assembly profile.
            Dim P1 As New Point(0, Me.L2 + Me.L3 + Me.L6, 0)
            Dim Ln As New Line(P1, New Point(P1.X, P1.Y + 1, P1.Z))

            Return New ConnectionPort(Ln, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Blue, "Port2")
        End Get
    End Property

    ''' <summary>
    ''' Port1 is added before Port2, so index 0 is the inlet and index 1 the outlet.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        Dim ReturnList As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        ReturnList.Add(Me.ConnectionPort1)
        ReturnList.Add(Me.ConnectionPort2)

        Return ReturnList
    End Function

    Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort

        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return Me.ConnectionPort1
            Case ModelConnection.Directions.Outlet
                Return Me.ConnectionPort2
        End Select

        ' Reached for any direction other than Inlet or Outlet; forElement and extraData are not
        ' read.
        Return Nothing
    End Function

#End Region

End Class
End Namespace
