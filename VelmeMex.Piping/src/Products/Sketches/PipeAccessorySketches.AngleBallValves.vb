' Builds 3D angle ball valve models as lists of vdFigure meshes, with one shared function for each
' end pairing: female/female, male/female and female/male. Each function gets thread data for its
' ports from CommonSketches.Thread_Pitch_Diameter_AND_More and walks polar steps from the origin
' to lay out a closed 2D profile. It revolves that profile into the main body, then adds hexagon
' bodies from SpareParts_NutOuterHexagon, a stem cylinder, the operating handle and a second
' revolved side-port body. When lAssemblyView is set the profiles are plain outlines; otherwise
' points from InsertThreadPointsAcrossSegment_NEW are spliced in where a thread runs.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Render
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Units
Imports VelmeMex.Units.UnitsFormatting
Imports VelmeMex.Geometry.MathFunctions
Imports VelmeMex.Math.Util
Imports VelmeMex.Drawings
Imports VelmeMex.Piping.Species
Imports VelmeMex.Piping.PipingFittings.Standards
Imports VelmeMex.Piping.PipingFittings.Standards.BW
Imports VelmeMex.Piping.PipingFittings.Standards.ASTM
Imports VelmeMex.Piping.PipingFittings.Standards.JIS
Imports VelmeMex.Piping.PipingFittings
Imports Vertex = VelmeMex.Geometry.Vertex

Namespace Products.Sketches
    Partial Public Class PipeAccessorySketches

#Region "SpareParts"

#Region "SpareParts Валы. Уголковые. Ball Valve Angle."

        ''' <summary>
        ''' Models an angle ball valve with two female ends, both sized from Port1. The result holds
        ''' two revolved bodies, two hexagons and a stem cylinder, followed by whatever figures the
        ''' handle routine returns. Each matrix is built fresh, so the parts are placed
        ''' independently of one another, and the list order is the order in which the parts are
        ''' created.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_Angle_FemaleFemale(ByVal doc As vdDocument,
                                                   ByVal Port1 As ModelConnection,
                                                   ByVal handlecolor As PipeAccessoryTable.ColorOfHandle,
                                                   ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape,
                                                   ByVal L0 As Double,
                                                   ByVal L1 As Double,
                                                   ByVal L2 As Double,
                                                   ByVal L3 As Double,
                                                   ByVal L4 As Double,
                                                   ByVal L5 As Double,
                                                   ByVal L6 As Double,
                                                   ByVal L7 As Double,
                                                   ByVal L8 As Double,
                                                   ByVal L9 As Double,
                                                   ByVal L10 As Double,
                                                   ByVal L11 As Double,
                                                   ByVal L12 As Double,
                                                   ByVal L13 As Double,
                                                   ByVal L14 As Double,
                                                   ByVal Resolution As Integer,
                                                   ByVal pColor As Color,
                                                   ByVal lAssemblyView As Boolean) As List(Of vdFigure)

            Dim pList As New List(Of vdFigure)

            ' If L0 or L1 is zero the function returns an empty list, so callers get no figures
            ' rather than a degenerate solid. Because Or does not short-circuit, both comparisons
            ' are always evaluated.
            If (L0 = 0) Or (L1 = 0) Then
                Return pList
            End If

            Dim Neck As Double = 0
            ' Neck starts at 0 and is handed to Thread_Pitch_Diameter_AND_More together with the
            ' port. Whatever it holds afterwards sets the thread length inserted below, and the
            ' returned d1 sizes every radius in this function.
            Dim d1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, Neck)

            ' e is the profile height left below the top L6 stretch. The steps to f drop 0.75e,
            ' then c, then 0.25e − c, which adds up to exactly e. For example, with L0 = 60 and L6
            ' = 12, e = 48 and f lands at height 0, the same baseline as p0.
            Dim e = L0 - L6
            Dim c = 0.002

            Dim p0 As Point = Point.Zero()

            ' p lies on the segment from p0 to r, so the assembly outline can skip it without
            ' changing shape. In the detail view it marks where the threaded top stretch of length
            ' L6 begins.
            Dim p As Point = p0.PolarUp(L0 - L6)
            Dim r As Point = p.PolarUp(L6)
            Dim t As Point = r.PolarLeft((L5 - d1) / 2)
            Dim u As Point = t.PolarDown(L6)
            ' In X, t sits (L5 − d1)/2 left of the axis and v sits a further (2·L2 − L5)/2 left,
            ' which puts v at d1/2 − L2. The later steps of +c and then +(L2 − c) bring i back to
            ' X = d1/2, the radius passed to the revolution call.
            Dim v As Point = u.PolarLeft((2 * L2 - L5) / 2)
            Dim w As Point = v.PolarDown(e * 0.75)
            Dim b As Point = w.PolarDown(c).PolarRight(c)
            Dim f As Point = b.PolarDown(e * 0.25 - c)
            ' i sits 0.002 below the baseline rather than on it, so the closing edge from i back
            ' to p0 is not collinear with the segment f–i.
            Dim i As Point = f.PolarRight(L2 - c).PolarDown(0.002)
            Dim pPline As New Polyline

            ' Both branches trace the same outline. The detail branch only replaces the straight
            ' p–r edge with the points from InsertThreadPointsAcrossSegment_NEW for Neck.
            If lAssemblyView Then
                pPline = New Polyline(True, New Point() {p0, r, t, u, v, w, b, f, i})
            Else
                pPline.Vertexes.Add(New Vertex(p0, 0))
                pPline.Vertexes.Add(New Vertex(p, 0))

                For Each pp In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p, r, Neck)
                    pPline.Vertexes.Add(New Vertex(pp, 0))
                Next

                pPline.Vertexes.Add(New Vertex(t, 0))
                pPline.Vertexes.Add(New Vertex(u, 0))
                pPline.Vertexes.Add(New Vertex(v, 0))
                pPline.Vertexes.Add(New Vertex(w, 0))
                pPline.Vertexes.Add(New Vertex(b, 0))
                pPline.Vertexes.Add(New Vertex(f, 0))
                pPline.Vertexes.Add(New Vertex(i, 0))
                pPline.IsClosed = True
            End If

            ' The profile is turned a quarter turn about X and shifted by −(L0 − L3) in Y, which
            ' moves its top from L0 to L3. hmatNut then uses L3 − L6, so the L5/L6 hexagon lines
            ' up with the top L6 stretch between p and r.
            Dim matRevolution As New Matrix
            matRevolution.RotateXMatrix(-System.Math.PI / 2)
            matRevolution.TranslateMatrix(0, -(L0 - L3), 0)
            pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d1 / 2, Resolution, pColor, matRevolution))

            Dim hmatNut As New Matrix
            hmatNut.RotateXMatrix(-System.Math.PI / 2)
            hmatNut.TranslateMatrix(0, L3 - L6, 0)

            pList.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, hmatNut, False, False))


            Dim mat As New Matrix
            mat.TranslateMatrix(0, 0, d1 / 2)
            ' The cylinder starts at Z = d1/2 and takes L1 − d1/2 as its length argument, so it
            ' reaches Z = L1, the same Z at which mat4 places the handle.
            pList.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - d1 / 2, Resolution, False, pColor, mat))

            Dim ph7 As Point = p0.PolarUp(L7)
            Dim ph13 As Point
            Dim ph8 As Point
            Dim ph9 As Point


            ' The side-port outline rises to L13 − d1/2 and extends (L9 − d1)/2 sideways, and it
            ' uses the same d1 radius as the main body.
            ph13 = p0.PolarUp(L13 - d1 / 2)
            ph8 = ph13.PolarLeft((L9 - d1) / 2)
            ph9 = p0.PolarLeft((L9 - d1) / 2)

            ' The same Polyline object is reused for the side port. In the detail branch, vertices
            ' would be appended to the main-body outline if this clear were left out.
            pPline.Vertexes.Clear()
            If lAssemblyView Then
                pPline = New Polyline(True, New Point() {p0, ph13, ph8, ph9})
            Else

                ' Threads run from p0 over length L7, the same L7 given to the L9 hexagon below.
                ' In this branch no separate p0 vertex is added; the thread points start the
                ' outline.
                For Each pp In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p0, ph7, Neck)
                    pPline.Vertexes.Add(New Vertex(pp, 0))
                Next
                pPline.Vertexes.Add(New Vertex(ph13, 0))
                pPline.Vertexes.Add(New Vertex(ph8, 0))
                pPline.Vertexes.Add(New Vertex(ph9, 0))
                pPline.IsClosed = True

            End If


            Dim mat3 As New Matrix
            ' The side port gets no rotation, only a −L13 shift in Z. mat3 is shared by the
            ' revolved body and the L9/L7 hexagon, so the two stay together.
            mat3.TranslateMatrix(0, 0, -L13)
            pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d1 / 2, Resolution, pColor, mat3))

            pList.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, mat3, False, False))

            Dim mat4 As New Matrix
            mat4.TranslateMatrix(0, 0, L1)
            ' L11, L10 and L4 are passed to the handle routine unchanged, with mat4 at Z = L1.
            ' AddRange is used because that routine returns several figures.
            pList.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, mat4, Resolution, False))

            Return pList

        End Function

        ''' <summary>
        ''' Same layout as the female/female model, but the main body and stem are sized from Port2
        ''' (d2, Neck2). The side port is a male end sized from Port1: its bore d3 is reduced by
        ''' twice the thread Depth, and in the detail view it carries an external thread of length
        ''' L8.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_Angle_MaleFemale(ByVal doc As vdDocument,
                                                   ByVal Port1 As ModelConnection,
                                                   ByVal Port2 As ModelConnection,
                                                   ByVal handlecolor As PipeAccessoryTable.ColorOfHandle,
                                                   ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape,
                                                   ByVal L0 As Double,
                                                   ByVal L1 As Double,
                                                   ByVal L2 As Double,
                                                   ByVal L3 As Double,
                                                   ByVal L4 As Double,
                                                   ByVal L5 As Double,
                                                   ByVal L6 As Double,
                                                   ByVal L7 As Double,
                                                   ByVal L8 As Double,
                                                   ByVal L9 As Double,
                                                   ByVal L10 As Double,
                                                   ByVal L11 As Double,
                                                   ByVal L12 As Double,
                                                   ByVal L13 As Double,
                                                   ByVal L14 As Double,
                                                   ByVal Resolution As Integer,
                                                   ByVal pColor As Color,
                                                   ByVal lAssemblyView As Boolean) As List(Of vdFigure)

            Dim pList As New List(Of vdFigure)

            If (L0 = 0) Or (L1 = 0) Then
                Return pList
            End If


            Dim Neck As Double = 0
            Dim Depth As Double = 0
            Dim d1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, Neck, Depth)
            ' For example, d1 = 20 and Depth = 1.5 give d3 = 17. d3 sets the side-port profile
            ' width and its revolution radius.
            Dim d3 = d1 - 2 * Depth
            Dim Neck2 As Double = 0
            ' Neck2 and d2 come from Port2 and drive the top thread and the body. Neck from Port1
            ' is used only on the side-port thread.
            Dim d2 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, Neck2)

            Dim e = L0 - L6
            Dim c = 0.002

            Dim p0 As Point = Point.Zero()

            Dim p As Point = p0.PolarUp(L0 - L6)
            Dim r As Point = p.PolarUp(L6)
            Dim t As Point = r.PolarLeft((L5 - d2) / 2)
            Dim u As Point = t.PolarDown(L6)
            Dim v As Point = u.PolarLeft((2 * L2 - L5) / 2)
            Dim w As Point = v.PolarDown(e * 0.75)
            Dim b As Point = w.PolarDown(c).PolarRight(c)
            Dim f As Point = b.PolarDown(e * 0.25 - c)
            Dim i As Point = f.PolarRight(L2 - c).PolarDown(0.002)
            Dim pPline As New Polyline

            If lAssemblyView Then
                pPline = New Polyline(True, New Point() {p0, r, t, u, v, w, b, f, i})
            Else
                pPline.Vertexes.Add(New Vertex(p0, 0))
                pPline.Vertexes.Add(New Vertex(p, 0))

                For Each pp In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p, r, Neck2)
                    pPline.Vertexes.Add(New Vertex(pp, 0))
                Next

                pPline.Vertexes.Add(New Vertex(t, 0))
                pPline.Vertexes.Add(New Vertex(u, 0))
                pPline.Vertexes.Add(New Vertex(v, 0))
                pPline.Vertexes.Add(New Vertex(w, 0))
                pPline.Vertexes.Add(New Vertex(b, 0))
                pPline.Vertexes.Add(New Vertex(f, 0))
                pPline.Vertexes.Add(New Vertex(i, 0))
                pPline.IsClosed = True
            End If

            Dim matRevolution As New Matrix
            matRevolution.RotateXMatrix(-System.Math.PI / 2)
            matRevolution.TranslateMatrix(0, -(L0 - L3), 0)
            ' The body revolves about d2/2, and the stem cylinder below uses the same value.
            ' Changing one without the other breaks the body/stem fit.
            pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d2 / 2, Resolution, pColor, matRevolution))

            Dim hmatNut As New Matrix
            hmatNut.RotateXMatrix(-System.Math.PI / 2)
            hmatNut.TranslateMatrix(0, L3 - L6, 0)

            pList.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, hmatNut, False, False))

            Dim mat As New Matrix
            mat.TranslateMatrix(0, 0, d2 / 2)
            pList.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - d2 / 2, Resolution, False, pColor, mat))

            Dim hmat As New Matrix
            hmat.TranslateMatrix(0, 0, L1)

            'Ручка запорная
            pList.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, hmat, Resolution, False))

            ' The main-body vertices are cleared before the side-port outline reuses this
            ' Polyline.
            pPline.Vertexes.Clear()

            If lAssemblyView Then

                ' The assembly outline leaves out the L8 threaded stretch: it is L8 shorter, and
                ' it is shifted by −(L13 − L8) instead of −L13.
                Dim ph1 As Point = p0.PolarUp(L13 - d2 / 2 - L8)
                Dim ph2 As Point = ph1.PolarLeft((L9 - d3) / 2)
                Dim ph3 As Point = p0.PolarLeft((L9 - d3) / 2)

                pPline = New Polyline(True, New Point() {p0, ph1, ph2, ph3})


                Dim mat3 As New Matrix
                ' The hexagon shares mat3 here, so it sits at the same Z offset that hmatNut2
                ' gives it in the detail branch.
                mat3.TranslateMatrix(0, 0, -(L13 - L8))
                pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d3 / 2, Resolution, pColor, mat3))

                pList.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, mat3, False, False))

            Else

                ' ph3 is inset by Depth from the axis and ph4 sits L8 above it. ph5 takes ph2's X
                ' and ph4's Y, so the outline steps from the full width down to height L8 before
                ' the thread runs from ph4 back to ph3.
                Dim ph1 As Point = p0.PolarUp(L13 - d2 / 2)
                Dim ph2 As Point = ph1.PolarLeft((L9 - d3) / 2)
                Dim ph3 As Point = p0.PolarLeft(Depth)
                Dim ph4 As Point = ph3.PolarUp(L8)
                ' The outline ends with the thread points from ph4 to ph3, and closing it joins
                ' the last of them back to p0.
                Dim ph5 As New Point(ph2.X, ph4.Y, 0, -1, -1)


                pPline.Vertexes.Add(New Vertex(p0, 0))
                pPline.Vertexes.Add(New Vertex(ph1, 0))
                pPline.Vertexes.Add(New Vertex(ph2, 0))
                pPline.Vertexes.Add(New Vertex(ph5, 0))

                For Each pp In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(ph4, ph3, Neck)
                    pPline.Vertexes.Add(New Vertex(pp, 0))
                Next


                pPline.IsClosed = True


                Dim mat3 As New Matrix
                mat3.TranslateMatrix(0, 0, -L13)
                pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d3 / 2, Resolution, pColor, mat3))

                Dim hmatNut2 As New Matrix
                ' −(L13 − L8) places the L9/L7 hexagon L8 beyond the profile origin, clear of the
                ' threaded stretch, matching the assembly-view offset.
                hmatNut2.TranslateMatrix(0, 0, -(L13 - L8))
                pList.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, hmatNut2, False, False))


            End If

            Return pList
        End Function

        ''' <summary>
        ''' Female side port from Port1 (d3, Neck), male top end from Port2 (d6, Neck2, Depth2). The
        ''' body and stem use d5 = d6 − 2·Depth2. A nonzero L12 adds a second L14/L12 hexagon step
        ''' above the L5/L6 one. Unlike the other two functions there is no early return, so zero
        ''' dimensions go straight into the geometry. Point letters mean different points in each of
        ''' the four branches.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_Angle_FemaleMale(ByVal doc As vdDocument,
                                                   ByVal Port1 As ModelConnection,
                                                   ByVal Port2 As ModelConnection,
                                                   ByVal handlecolor As PipeAccessoryTable.ColorOfHandle,
                                                   ByVal OperationHandle As PipeAccessoryTable.OperationHandleShape,
                                                   ByVal L0 As Double,
                                                   ByVal L1 As Double,
                                                   ByVal L2 As Double,
                                                   ByVal L3 As Double,
                                                   ByVal L4 As Double,
                                                   ByVal L5 As Double,
                                                   ByVal L6 As Double,
                                                   ByVal L7 As Double,
                                                   ByVal L8 As Double,
                                                   ByVal L9 As Double,
                                                   ByVal L10 As Double,
                                                   ByVal L11 As Double,
                                                   ByVal L12 As Double,
                                                   ByVal L13 As Double,
                                                   ByVal L14 As Double,
                                                   ByVal Resolution As Integer,
                                                   ByVal pColor As Color,
                                                   ByVal lAssemblyView As Boolean) As List(Of vdFigure)

            Dim pList As New List(Of vdFigure)

            Dim Neck As Double = 0
            Dim d3 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, Neck)
            Dim Depth2 As Double = 0
            Dim Neck2 As Double = 0
            Dim d6 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, Neck2, Depth2)
            Dim d5 = d6 - 2 * Depth2

            ' e leaves out both the L6 stretch and the L8 male neck. The L12 branches assign their
            ' own value.
            Dim e = L0 - L6 - L8
            Dim c = 0.002

            Dim p0 As Point = Point.Zero()
            Dim pPline As New Polyline
            If lAssemblyView Then
                ' Four outlines are built: assembly or detail, each with or without the L12 step.
                ' Every one of them closes at X = d5/2, height −0.002.
                If L12 = 0 Then

                    ' The assembly outline starts at L0 − L8, without the neck. Working down
                    ' through r and u (a drop of L6) to v, v sits at L0 − L8 − L6, and subtracting
                    ' e brings f to 0.
                    Dim p As Point = p0.PolarUp(L0 - L8)
                    Dim r As Point = p.PolarLeft((L5 - d5) / 2)
                    Dim u As Point = r.PolarDown(L6)
                    Dim v As Point = u.PolarLeft((2 * L2 - L5) / 2)
                    Dim w As Point = v.PolarDown(e * 0.75)
                    Dim b As Point = w.PolarDown(c).PolarRight(c)
                    Dim f As Point = b.PolarDown(e * 0.25 - c)
                    Dim i As Point = f.PolarRight(L2 - c).PolarDown(0.002)

                    ' X trace: r at −(L5 − d5)/2, v at d5/2 − L2, i back at d5/2, which is the
                    ' revolution radius.
                    pPline = New Polyline(True, New Point() {p0, p, r, u, v, w, b, f, i})

                    Dim matRevolution As New Matrix
                    matRevolution.RotateXMatrix(-System.Math.PI / 2)
                    matRevolution.TranslateMatrix(0, -(L0 - L3), 0)
                    pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d5 / 2, Resolution, pColor, matRevolution))

                    Dim hmatNut As New Matrix
                    hmatNut.RotateXMatrix(-System.Math.PI / 2)
                    ' The body top is shifted from L0 − L8 to L3 − L8, and the hexagon sits L6
                    ' below that, matching the r→u drop.
                    hmatNut.TranslateMatrix(0, L3 - L6 - L8, 0)

                    pList.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, hmatNut, False, False))


                Else
                    ' With the L12 step, the height below v shrinks by L8/3, L12 and a second L6
                    ' (2·L6 in total), so f still lands on the baseline.
                    e = L0 - L8 - L8 / 3 - L12 - 2 * L6
                    Dim p As Point = p0.PolarUp(L0 - L8)
                    Dim q As Point = p.PolarLeft(Depth2)
                    Dim s As Point = q.PolarDown(L8 / 3)
                    Dim t As Point = s.PolarLeft((L14 - d6) / 2)
                    Dim u As Point = t.PolarDown(L12)
                    ' t is (L14 − d5)/2 left of the axis, after the Depth2 step and (L14 − d6)/2.
                    ' Moving right by (L14 − L5)/2 puts r at −(L5 − d5)/2, the same X the L12 = 0
                    ' outline uses.
                    Dim r As Point = u.PolarRight((L14 - L5) / 2)
                    Dim v As Point = r.PolarDown(2 * L6)
                    Dim w As Point = v.PolarLeft((2 * L2 - L5) / 2)
                    Dim b As Point = w.PolarDown(e * 0.75)
                    Dim f As Point = b.PolarDown(c).PolarRight(c)
                    Dim i As Point = f.PolarDown(e * 0.25 - c)
                    Dim s2 As Point = i.PolarRight(L2 - c).PolarDown(0.002)

                    ' The outline keeps the Depth2 step from p to q and the L8/3 drop to s even in
                    ' the assembly view, so the wider L14 step begins L8/3 below the neck.
                    pPline = New Polyline(True, New Point() {p0, p, q, s, t, u, r, v, w, b, f, i, s2})

                    Dim matRevolution As New Matrix
                    matRevolution.RotateXMatrix(-System.Math.PI / 2)
                    matRevolution.TranslateMatrix(0, -(L0 - L3), 0)
                    pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d5 / 2, Resolution, pColor, matRevolution))

                    Dim hmatNut As New Matrix
                    hmatNut.RotateXMatrix(-System.Math.PI / 2)
                    ' After the shift, v maps to this height, so the L5/L6 hexagon starts at the
                    ' bottom of the 2·L6 stretch from r to v.
                    hmatNut.TranslateMatrix(0, L3 - L8 - L8 / 3 - L12 - 2 * L6, 0)
                    pList.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, hmatNut, False, False))

                    Dim hmat13 As New Matrix
                    hmat13.RotateXMatrix(-System.Math.PI / 2)
                    ' t maps to L3 − L8 − L8/3, and u lies L12 lower, so the L14/L12 hexagon spans
                    ' the u–t step.
                    hmat13.TranslateMatrix(0, L3 - L8 - L8 / 3 - L12, 0)
                    pList.Add(SpareParts_NutOuterHexagon(doc, L14, L12, Resolution, pColor, hmat13, False, False))

                End If

            Else

                If L12 = 0 Then
                    ' The detail outline starts L8 higher than the assembly one, at L0, and keeps
                    ' the neck, which carries the thread from q to s.
                    Dim p As Point = p0.PolarUp(L0)
                    Dim q As Point = p.PolarLeft(Depth2)
                    Dim s As Point = q.PolarDown(L8)
                    ' t lands at −Depth2 − (L5 − d6)/2 = −(L5 − d5)/2, the same X as r in the
                    ' assembly outline. The two views differ only by the threaded neck.
                    Dim t As Point = s.PolarLeft((L5 - d6) / 2)
                    Dim u As Point = t.PolarDown(L6)
                    Dim v As Point = u.PolarLeft((2 * L2 - L5) / 2)
                    Dim w As Point = v.PolarDown(e * 0.75)
                    Dim b As Point = w.PolarDown(c).PolarRight(c)
                    Dim f As Point = b.PolarDown(e * 0.25 - c)
                    Dim i As Point = f.PolarRight(L2 - c).PolarDown(0.002)

                    pPline.Vertexes.Add(New Vertex(p0, 0))
                    pPline.Vertexes.Add(New Vertex(p, 0))

                    ' Only the q–s neck is threaded. p0 and p are straight vertices, and p to q is
                    ' the Depth2 step.
                    For Each pp In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(q, s, Neck2)
                        pPline.Vertexes.Add(New Vertex(pp, 0))
                    Next

                    pPline.Vertexes.Add(New Vertex(t, 0))
                    pPline.Vertexes.Add(New Vertex(u, 0))
                    pPline.Vertexes.Add(New Vertex(v, 0))
                    pPline.Vertexes.Add(New Vertex(w, 0))
                    pPline.Vertexes.Add(New Vertex(b, 0))
                    pPline.Vertexes.Add(New Vertex(f, 0))
                    pPline.Vertexes.Add(New Vertex(i, 0))
                    pPline.IsClosed = True

                    Dim matRevolution As New Matrix
                    matRevolution.RotateXMatrix(-System.Math.PI / 2)
                    matRevolution.TranslateMatrix(0, -(L0 - L3), 0)
                    pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d5 / 2, Resolution, pColor, matRevolution))

                    Dim hmatNut As New Matrix
                    hmatNut.RotateXMatrix(-System.Math.PI / 2)
                    hmatNut.TranslateMatrix(0, L3 - L6 - L8, 0)

                    pList.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, hmatNut, False, False))

                Else
                    ' This outline is the assembly outline with the L8 threaded neck added above
                    ' it, so the hexagon matrices below repeat the assembly values exactly.
                    e = L0 - L8 - L8 / 3 - L12 - 2 * L6
                    Dim p As Point = p0.PolarUp(L0)
                    Dim q As Point = p.PolarLeft(Depth2)
                    Dim s As Point = q.PolarDown(L8)
                    Dim t As Point = s.PolarDown(L8 / 3)
                    Dim u As Point = t.PolarLeft((L14 - d6) / 2)
                    Dim v As Point = u.PolarDown(L12)
                    Dim r As Point = v.PolarRight((L14 - L5) / 2)
                    Dim w As Point = r.PolarDown(2 * L6)
                    Dim b As Point = w.PolarLeft((2 * L2 - L5) / 2)
                    Dim f As Point = b.PolarDown(e * 0.75)
                    Dim i As Point = f.PolarDown(c).PolarRight(c)
                    Dim s2 As Point = i.PolarDown(e * 0.25 - c)
                    ' q2 ends at X = d5/2, height −0.002, like i in the L12 = 0 outline.
                    Dim q2 As Point = s2.PolarRight(L2 - c).PolarDown(0.002)


                    pPline.Vertexes.Add(New Vertex(p0, 0))
                    pPline.Vertexes.Add(New Vertex(p, 0))

                    For Each pp In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(q, s, Neck2)
                        pPline.Vertexes.Add(New Vertex(pp, 0))
                    Next
                    pPline.Vertexes.Add(New Vertex(t, 0))
                    pPline.Vertexes.Add(New Vertex(u, 0))
                    pPline.Vertexes.Add(New Vertex(v, 0))
                    pPline.Vertexes.Add(New Vertex(r, 0))
                    pPline.Vertexes.Add(New Vertex(w, 0))
                    pPline.Vertexes.Add(New Vertex(b, 0))
                    pPline.Vertexes.Add(New Vertex(f, 0))
                    pPline.Vertexes.Add(New Vertex(i, 0))
                    pPline.Vertexes.Add(New Vertex(s2, 0))
                    pPline.Vertexes.Add(New Vertex(q2, 0))
                    pPline.IsClosed = True

                    Dim matRevolution As New Matrix
                    matRevolution.RotateXMatrix(-System.Math.PI / 2)
                    matRevolution.TranslateMatrix(0, -(L0 - L3), 0)
                    pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d5 / 2, Resolution, pColor, matRevolution))

                    Dim hmatNut As New Matrix
                    hmatNut.RotateXMatrix(-System.Math.PI / 2)
                    hmatNut.TranslateMatrix(0, L3 - L8 - L8 / 3 - L12 - 2 * L6, 0)
                    pList.Add(SpareParts_NutOuterHexagon(doc, L5, L6, Resolution, pColor, hmatNut, False, False))


                    Dim hmat13 As New Matrix
                    hmat13.RotateXMatrix(-System.Math.PI / 2)
                    hmat13.TranslateMatrix(0, L3 - L8 - L8 / 3 - L12, 0)
                    pList.Add(SpareParts_NutOuterHexagon(doc, L14, L12, Resolution, pColor, hmat13, False, False))

                End If
            End If

            Dim mat As New Matrix
            mat.TranslateMatrix(0, 0, d5 / 2)
            ' Shared by all four branches: the stem starts at d5/2, and its length argument L1 −
            ' d5/2 brings it to Z = L1, where hmat2 places the handle.
            pList.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - d5 / 2, Resolution, False, pColor, mat))


            Dim hmat2 As New Matrix
            hmat2.TranslateMatrix(0, 0, L1)

            'Ручка запорная
            pList.AddRange(SpareParts_BallValve_OperatiingHandle(doc, handlecolor, OperationHandle, L11, L10, L4, hmat2, Resolution, False))
            Dim ph7 As Point = p0.PolarUp(L7)
            Dim ph13 As Point
            Dim ph8 As Point
            Dim ph9 As Point


            ' This side-port block is the same as the female/female one, but it is sized from d3
            ' of Port1 while the body above uses d5.
            ph13 = p0.PolarUp(L13 - d3 / 2)
            ph8 = ph13.PolarLeft((L9 - d3) / 2)
            ph9 = p0.PolarLeft((L9 - d3) / 2)

            ' Clearing is required because the Polyline object built in the branches above is
            ' reused here.
            pPline.Vertexes.Clear()
            If lAssemblyView Then
                pPline = New Polyline(True, New Point() {p0, ph13, ph8, ph9})
            Else

                For Each pp In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p0, ph7, Neck)
                    pPline.Vertexes.Add(New Vertex(pp, 0))
                Next
                pPline.Vertexes.Add(New Vertex(ph13, 0))
                pPline.Vertexes.Add(New Vertex(ph8, 0))
                pPline.Vertexes.Add(New Vertex(ph9, 0))
                pPline.IsClosed = True

            End If

            Dim mat3 As New Matrix
            ' The revolved side port and the L9/L7 hexagon share the −L13 shift, as in the
            ' female/female model.
            mat3.TranslateMatrix(0, 0, -L13)
            pList.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pPline, d3 / 2, Resolution, pColor, mat3))

            pList.Add(SpareParts_NutOuterHexagon(doc, L9, L7, Resolution, pColor, mat3, False, False))


            Return pList

        End Function

#End Region

#End Region

    End Class

End Namespace
