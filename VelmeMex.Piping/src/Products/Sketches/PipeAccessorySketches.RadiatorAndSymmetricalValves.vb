' Builds 3D VectorDraw figures for valve and accessory spare parts: angle and straight radiator
' valves, a symmetrical-body ball valve, hexagon nuts, a magnetic filter tank, a self-sealing
' gasket and a drain cap. Most parts start from a closed 2D profile Polyline walked out of
' Point.Zero with PolarUp/Left/Right/Down steps. That profile is passed to
' GetPolyfaceFromRevolution together with a radius and a placement Matrix. The valve builders read
' thread data from their ports and pick a plain assembly-view profile or a detailed one carrying
' thread points. They then add nuts from SpareParts_NutOuterHexagon, a stem cylinder and a handle
' or head from the helper builders. No state is kept between calls.
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Products.Sketches
Imports VectorDraw.Professional.ComponentModel
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches

    Partial Public Class PipeAccessorySketches
#Region "SPARE PARTS PARTICULAR PIPE ACCESSORIES LIKE FLANGES, WAFERS AND NIPPLES"
#Region "Spare parts for radiator valve"


        ''' <summary>
        ''' Angle radiator valve. The outlet-side body is revolved and rotated by -π/2 about X,
        ''' while the inlet piece and its nut are only shifted along Z. This leaves the two axes at
        ''' right angles. The nut under the body is placed at the height where the body profile's
        ''' lowest step ends.
        ''' </summary>
        Public Shared Function SpareParts_RadiatorValve_Angle_FemaleMale(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                   Port1 As ModelConnection,
                                                   Port2 As ModelConnection,
                                                   handlecolor As PipeAccessoryTable.ColorOfHandle,
                                                   OperationHandle As PipeAccessoryTable.OperationHandleShape,
                                                   L0 As Double,
                                                   L1 As Double,
                                                   L2 As Double,
                                                   L3 As Double,
                                                   L4 As Double,
                                                   L5 As Double,
                                                   L6 As Double,
                                                   L7 As Double,
                                                   L8 As Double,
                                                   L9 As Double,
                                                   L10 As Double,
                                                   L11 As Double,
                                                   L12 As Double,
                                                   L13 As Double,
                                                   L14 As Double,
                                                   ByVal Resolution As Integer,
                                                   ByVal pColor As System.Drawing.Color,
                                                   lAssemblyView As Boolean, Optional AddThermostaticHead As Boolean = False) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            '''''''''''''''''''''
            '* PARAMETER INPUTS 
            '''''''''''''''''''''
            ' Port 1 = Inlet Port
            ' Port 2 = Outlet Port
            ' Handle operation Colour: RED , BLUE
            ' Handle operation Shape: X  , +
            ' L0 (A1)	= Height
            ' L1 (A2)	= HalfRoundDiam2
            ' L2 (A2)	= RectangleHeight2
            ' L3 (A4)	= SquareHeight2
            ' L4 (A5)	= CylinderHeight1
            ' L5 (A3)	= SquareDiam2
            ' L6 (A6)	= SquareHeight1
            ' L7 (A7)	= SquareDiam1
            ' L8 (A8)	= RectangleHeight1
            ' L9 (A10)	= CylinderHeight2
            ' L10 (A11)	= Diam Height
            ' L11 (A12)	= Handle operation Height
            ' L12 (A13)	= Diam Height ≥ 15mm
            ' L13 (A14)	= Handle operation Height ≥30mm
            ' L14  (B)  = Hight Thermostatic Head with String  
            ''''''''''''''''''''''
            Dim ListofFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)()
            ' A zero height or zero L1 yields an empty list, so the caller gets no figures rather
            ' than a degenerate solid.
            If L0 = 0 Or L1 = 0 Then Return ListofFigures

            ' Create Female/Male Port Thread 1 , Diam D1 , Thread Pitch Pitch1 , Vertical Distance 1 , Vertical Distance 2 , Vertical Distance 3
            Dim D1 As Double = 0.0 : Dim R1 As Double = 0.0 : Dim Pitch1 As Double = 0.0 : Dim VD11 As Double = 0.0 : Dim VD12 As Double = 0.0 : Dim VD13 As Double = 0.0
            ' D1 is the inlet port's thread diameter; R1 and Pitch1 go into the same call and are
            ' used later as the inlet thread parameters.
            D1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, R1, Pitch1, VD11, VD12, VD13)
            ' Create Female/Male Port Thread 2 , Diam D2 , Thread Pitch Pitch2 , Vertical Distance 1 , Vertical Distance 2 , Vertical Distance 3
            Dim D2 As Double = 0.0 : Dim R2 As Double = 0.0 : Dim Pitch2 As Double = 0.0 : Dim VD21 As Double = 0.0 : Dim VD22 As Double = 0.0 : Dim VD23 As Double = 0.0
            ' The vertical-distance variables are passed in the order VD23, VD22, VD21 here, the
            ' reverse of the inlet call.
            D2 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, R2, Pitch2, VD23, VD22, VD21)

            ' Body diameter is the outlet thread diameter minus two pitches, e.g. D2 = 0.020 and
            ' Pitch2 = 0.0015 give D3 = 0.017. Half of it is the revolution radius below.
            Dim D3 As Double = D2 - 2 * Pitch2
            ' HexDiam is the mean of the outlet thread diameter and the nut diameter, e.g. D2 =
            ' 0.020 and L7 = 0.016 give 0.018; it sets the width of the collar step in both
            ' profiles.
            Dim HexDiam As Double = (D2 + L7) / 2


            Dim Center As Point = Point.Zero()
            Dim pl As Polyline = New Polyline
            Dim p1h As Point
            Dim p2h As Point
            Dim p3h As Point
            Dim p4h As Point
            Dim p5h As Point
            Dim p6h As Point
            Dim p7h As Point
            Dim p8h As Point

            Dim p1hMinus As Point
            Dim p2hMinus As Point
            Dim p3hMinus As Point
            Dim p4hMinus As Point
            Dim p5hMinus As Point
            Dim p6hMinus As Point
            Dim p7hMinus As Point
            Dim p8hMinus As Point


            ' Assembly view draws no thread and starts L8 below the top, so the threaded top
            ' section of the detailed profile is left out.
            If lAssemblyView = True Then
                p4h = Center.PolarUp(L0 - L8)
                p5h = p4h.PolarLeft((HexDiam - D3) / 2)
                p1h = p5h.PolarDown((L8) / 3)
                p2h = p1h.PolarRight((HexDiam - D2) / 2)
                ' The drops L8/3 and 2·L8/3 add up to L8, then L6 follows, so p7h lies at L0 -
                ' 2·L8 - L6. With L0 = 0.028 and L6 = L8 = 0.005 that is 0.013, the same height
                ' the outer nut is moved to.
                p3h = p2h.PolarDown(2 * L8 / 3)
                p8h = p3h.PolarLeft((L7 - D2) / 2)
                p7h = p8h.PolarDown(L6)
                p6h = p7h.PolarRight((L7 - L5) / 2)
                ' The last point drops straight to the base line at p6h's X, so the closed polygon
                ' returns to Center along the bottom.
                p8hMinus = New Point(p6h.X, Center.Y, 0)

                pl = New Polyline(True,
                                Center, '1
                                p4h, '2
                                p5h, '3
                                p1h, '4
                                p2h, '5
                                p3h, '6
                                p8h, '7
                                p7h, '8
                                p6h, '9
                                p8hMinus) '10
            Else
                ' Detailed view starts at the full height L0, and the first step in is (D2 -
                ' D3)/2, which equals Pitch2 since D3 = D2 - 2·Pitch2.
                p8hMinus = Center.PolarUp(L0)
                p7hMinus = p8hMinus.PolarLeft((D2 - D3) / 2)

                ' The segment p7hMinus to p6hMinus is L8 long. It is not added as a plain edge;
                ' the thread points generated across it with R2 replace it.
                p6hMinus = p7hMinus.PolarDown(L8)
                p5hMinus = p6hMinus.PolarLeft((HexDiam - D2) / 2)
                p1hMinus = p5hMinus.PolarDown((L8) / 3)
                p2hMinus = p1hMinus.PolarRight((HexDiam - D2) / 2)
                p3hMinus = p2hMinus.PolarDown(2 * L8 / 3)
                p4hMinus = p3hMinus.PolarLeft((L7 - D2) / 2)
                ' After the thread (L8), the collar (L8/3 + 2·L8/3) and the nut drop (L6), p3h
                ' ends at L0 - 2·L8 - L6, matching the assembly profile's bottom step.
                p3h = p4hMinus.PolarDown(L6)
                p2h = p3h.PolarRight((L7 - L5) / 2)
                p1h = New Point(p2h.X, Center.Y, 0)

                pl.Vertexes.Add(New Vertex(Center))
                pl.Vertexes.Add(New Vertex(p8hMinus))
                'Cylinder outer Thread
                For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p7hMinus, p6hMinus, R2)
                    pl.Vertexes.Add(New Vertex(p))
                Next
                pl.Vertexes.Add(New Vertex(p5hMinus))
                pl.Vertexes.Add(New Vertex(p1hMinus))
                pl.Vertexes.Add(New Vertex(p2hMinus))
                pl.Vertexes.Add(New Vertex(p3hMinus))
                pl.Vertexes.Add(New Vertex(p4hMinus))
                pl.Vertexes.Add(New Vertex(p3h))
                pl.Vertexes.Add(New Vertex(p2h))
                pl.Vertexes.Add(New Vertex(p1h))
                ' The vertex list was filled one by one, so the polyline is closed explicitly
                ' here.
                pl.IsClosed = True
            End If

            Dim m1 As New VectorDraw.Geometry.Matrix
            ' A -π/2 turn about X lays the revolved outlet body on its side relative to the inlet
            ' piece built later without rotation.
            m1.RotateXMatrix(-Math.PI / 2)


            ' D3/2 is passed as the revolution radius for whichever profile was built above.
            ListofFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pl, D3 / 2,
                                                 Resolution, pColor, m1))

            '*******NutOutside*******
            Dim mNutOutSide As New VectorDraw.Geometry.Matrix
            mNutOutSide.RotateXMatrix(-Math.PI / 2)
            ' The offset L0 - L6 - 2·L8 is applied after the rotation and matches the body's
            ' lowest step, e.g. 0.028 - 0.005 - 0.010 = 0.013.
            mNutOutSide.TranslateMatrix(0, L0 - L6 - 2 * L8, 0)
            ListofFigures.Add(
                        SpareParts_NutOuterHexagon(doc,
                                       L7,
                                       L6,
                                       Resolution,
                                       pColor,
                                       mNutOutSide, False))

            ' The same Polyline object is reused for the inlet piece. In assembly view it is
            ' replaced by a new instance anyway, and in detailed view the cleared vertex list is
            ' refilled.
            pl.Vertexes.Clear()
            Dim p1 As Point = Center.PolarUp(L6)
            ' Top of the inlet piece is L2 plus half the nut diameter L5, e.g. 0.019 + 0.008 =
            ' 0.027 with the sample values of the straight valve.
            Dim p2 As Point = Center.PolarUp(L2 + L5 / 2)
            Dim p3 As Point = p2.PolarLeft((L5 - D1) / 2)
            Dim p4 As Point

            ' Assembly view draws the inlet piece as a plain four-point outline with no thread.
            If lAssemblyView = True Then
                p4 = New Point(p3.X, Center.Y, 0)
                pl = New Polyline(True,
                                Center, '1
                                p2, '2
                                p3, '3
                                p4) '4
            Else
                ' Detailed view starts with inlet thread points from Center up to height L6 using
                ' R1, then continues through the same outline points.
                For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(Center, p1, R1)
                    pl.Vertexes.Add(New Vertex(p))
                Next
                pl.Vertexes.Add(New Vertex(p2))
                pl.Vertexes.Add(New Vertex(p3))
                p4 = New Point(p3.X, Center.Y, 0)
                pl.Vertexes.Add(New Vertex(p4))
                pl.IsClosed = True
            End If

            Dim mNutInSide As New VectorDraw.Geometry.Matrix
            ' Only a Z shift of -L2 is applied, with no rotation, so this piece keeps the
            ' profile's own orientation, at right angles to the rotated body.
            mNutInSide.TranslateMatrix(0, 0, -L2)
            ListofFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pl, D1 / 2,
                                                 Resolution, pColor, mNutInSide))

            '***********NUT*************
            'Create Radiator Valve Nut
            Dim mNutValve As New VectorDraw.Geometry.Matrix
            ' The inlet nut gets the same -L2 shift as the inlet piece so both stack from the same
            ' origin.
            mNutValve.TranslateMatrix(0, 0, -L2)
            ListofFigures.Add(
                        SpareParts_NutOuterHexagon(doc,
                                       L5,
                                       L6,
                                       Resolution,
                                       pColor,
                                       mNutValve, False))

            '**Create radiator Valve**
            Dim mHandle As New VectorDraw.Geometry.Matrix
            ' The handle or head is shifted by half of L5 along Z.
            mHandle.TranslateMatrix(0, 0, L5 / 2)

            ' Both handle builders receive L4 and L14 and a new default Color instead of pColor,
            ' and their figures are appended as a range.
            If AddThermostaticHead Then
                ListofFigures.AddRange(
                SpareParts_RadiatorThermostaticHead(doc,
                                                    L4,
                                                    L14,
                                                    Resolution,
                                                    mHandle,
                                                     New System.Drawing.Color))



            Else

                ListofFigures.AddRange(
                    SpareParts_RadiatorValveHandWheel(doc,
                                                      L4,
                                                      L14,
                                                      Resolution,
                                                      mHandle,
                                                      New System.Drawing.Color))

            End If
            ' The list holds the body, the outer nut, the inlet piece, the inlet nut and the
            ' handle or head figures, in that order.
            Return ListofFigures

        End Function

        ''' <summary>
        ''' Straight male-male radiator valve. One revolved body carries both port sections along
        ''' the same axis. In detailed view it has outlet thread points near the top and inlet
        ''' thread points at the bottom. Nuts, a stem cylinder and a hand wheel or thermostatic head
        ''' are placed with fixed offsets derived from the L values.
        ''' </summary>
        Public Shared Function SpareParts_RadiatorValve_Straight_MaleMale(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                   Port1 As ModelConnection,
                                                   Port2 As ModelConnection,
                                                   handlecolor As PipeAccessoryTable.ColorOfHandle,
                                                   OperationHandle As PipeAccessoryTable.OperationHandleShape,
                                                   L0 As Double,
                                                   L1 As Double,
                                                   L2 As Double,
                                                   L3 As Double,
                                                   L4 As Double,
                                                   L5 As Double,
                                                   L6 As Double,
                                                   L7 As Double,
                                                   L8 As Double,
                                                   L9 As Double,
                                                   L10 As Double,
                                                   L11 As Double,
                                                   L12 As Double,
                                                   L13 As Double,
                                                   L14 As Double,
                                                   ByVal Resolution As Integer,
                                                   ByVal pColor As System.Drawing.Color,
                                                   lAssemblyView As Boolean, Optional AddThermostaticHead As Boolean = False) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            '''''''''''''''''''''
            '* PARAMETER INPUTS 
            '''''''''''''''''''''
            ' Port 1 = Inlet Port
            ' Port 2 = Outlet Port
            ' Operation Handle Colour: RED , BLUE
            ' Operation Handle Shape: X  , +
            ' L0 ‘Height’ (A1)	= 0.028
            ' L1 ‘Inlet Diameter’ (A2)	= 0.0135
            ' L2 ‘Outlet Diameter’ (A2)	= 0.019
            ' L3 ‘Height’ (A4)	= 0.005
            ' L4 ‘Height’ (A5)	= 9.52
            ' L5 ‘Diameter’(A3)	= 0.016
            ' L6 ‘Hexagonal Nut Height’ (A6)	= 0.005
            ' L7 ‘Hexagonal Nut Diameter’ (A7)	= 0.016
            ' L8 ‘Height’ (A8)	= 0.005
            ' L9 ‘Diameter Height’ (A10)	= 0.004
            ' L10 ‘Diameter Height’ (A11)	= =0.012
            ' L11 ‘Operation Handle Height’ (A12)	= =0.006
            ' L12 ‘Operation Handle Height’ (A13)	= 0.012
            ' L13   ‘Operation Handle Height’ (A14)	= 0.03
            ' L14   (B)  = Hight Thermostatic Head with String  
            '''''''''''''''''''''


            Dim ListofFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)()
            ' Zero L0 or L1 gives back an empty list before any geometry is built.
            If L0 = 0 Or L1 = 0 Then Return ListofFigures

            ' Create Female/Male Port Thread 1 , Diam D1 , Thread Pitch P1 , Vertical Distance 1 , Vertical Distance 2 , Vertical Distance 3
            Dim D1 As Double = 0.0 : Dim R1 As Double = 0.0 : Dim P1 As Double = 0.0 : Dim VD11 As Double = 0.0 : Dim VD12 As Double = 0.0 : Dim VD13 As Double = 0.0
            D1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, R1, P1, VD11, VD12, VD13)
            ' Create Female/Male Port Thread 2 , Diam D2 , Thread Pitch P2 , Vertical Distance 1 , Vertical Distance 2 , Vertical Distance 3
            Dim D2 As Double = 0.0 : Dim R2 As Double = 0.0 : Dim P2 As Double = 0.0 : Dim VD21 As Double = 0.0 : Dim VD22 As Double = 0.0 : Dim VD23 As Double = 0.0
            ' As in the angle valve, the outlet call receives its vertical-distance variables in
            ' reverse order.
            D2 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, R2, P2, VD23, VD22, VD21)

            Dim D3 As Double = D2 - 2 * P2
            ' D4 is the height left after two nut heights and two L8 sections, e.g. 0.028 -
            ' 2·0.005 - 2·0.005 = 0.008 with the sample values above.
            Dim D4 As Double = L0 - 2 * L6 - 2 * L8
            Dim D5 As Double = Math.Abs((L7 - L5) / 2)
            ' Mean of the outlet thread diameter and nut diameter, e.g. D2 = 0.020 and L7 = 0.016
            ' give 0.018; it sizes the collar step.
            Dim HexDiam As Double = (D2 + L7) / 2

            Dim Pl As Polyline = New Polyline
            Dim Center As Point = Point.Zero()
            Dim p1h As Point
            Dim p2h As Point
            Dim p3h As Point
            Dim p4h As Point
            Dim p5h As Point
            Dim p6h As Point
            Dim p7h As Point
            Dim p8h As Point
            Dim p9h As Point
            Dim p10h As Point
            Dim p11h As Point
            Dim p12h As Point
            Dim p13h As Point
            Dim p14h As Point

            ' Assembly view starts L8 below the top and draws no threads; the last step goes out
            ' by (L7 - D1)/2 and then straight down to the base.
            If lAssemblyView = True Then
                p6h = Center.PolarUp(L0 - L8)
                p7h = p6h.PolarLeft((HexDiam - D3) / 2)
                p5h = p7h.PolarDown((L8) / 3)
                p4h = p5h.PolarRight((HexDiam - D2) / 2)
                p3h = p4h.PolarDown(2 * L8 / 3)
                p13h = p3h.PolarLeft((L7 - D2) / 2)
                p12h = p13h.PolarDown(L6)
                p11h = p12h.PolarRight((L7 - D1) / 2)
                ' p14h drops to the base line at p11h's X so the polygon closes along the bottom
                ' to Center.
                p14h = New Point(p11h.X, Center.Y, 0)
                Pl = New Polyline(True,
                                          Center, '1
                                        p6h, '2
                                        p7h, '3
                                        p5h, '4
                                        p4h, '5
                                        p3h, '6
                                        p13h, '7
                                        p12h, '8
                                        p11h, '9
                                        p14h) '10
            Else


                ' Detailed view walks down from the full height L0: outlet thread, collar, nut
                ' step and inlet step, ending in an L8-long inlet thread section at the base.
                p1h = Center.PolarUp(L0)
                p2h = p1h.PolarLeft((D2 - D3) / 2)

                p3h = p2h.PolarDown(L8)
                p4h = p3h.PolarLeft((HexDiam - D2) / 2)
                p5h = p4h.PolarDown((L8) / 3)
                p6h = p5h.PolarRight((HexDiam - D2) / 2)
                p7h = p6h.PolarDown(2 * L8 / 3)
                p8h = p7h.PolarLeft((L7 - D2) / 2)
                p9h = p8h.PolarDown(L6)
                p10h = p9h.PolarRight((L7 - D1) / 2)
                p12h = New Point(p10h.X, Center.Y, 0)
                ' p11h sits L8 above the base point p12h, so the segment p11h to p12h is the inlet
                ' thread span.
                p11h = p12h.PolarUp(L8)

                Pl.Vertexes.Add(New Vertex(Center))
                Pl.Vertexes.Add(New Vertex(p1h))
                ' Thread points across p2h to p3h, using the outlet R2, stand in for the straight
                ' top segment.
                For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p2h, p3h, R2)
                    Pl.Vertexes.Add(New Vertex(p))
                Next
                Pl.Vertexes.Add(New Vertex(p4h))
                Pl.Vertexes.Add(New Vertex(p5h))
                Pl.Vertexes.Add(New Vertex(p6h))
                Pl.Vertexes.Add(New Vertex(p7h))
                Pl.Vertexes.Add(New Vertex(p8h))
                Pl.Vertexes.Add(New Vertex(p9h))
                Pl.Vertexes.Add(New Vertex(p10h))
                ' Thread points across p11h to p12h use the inlet R1.
                For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p11h, p12h, R1)
                    Pl.Vertexes.Add(New Vertex(p))
                Next
                Pl.Vertexes.Add(New Vertex(p12h))
            End If

            ' Closing is set after both branches, so it covers the constructor-built assembly
            ' polyline and the detailed one alike.
            Pl.IsClosed = True


            Dim m1 As New VectorDraw.Geometry.Matrix
            m1.RotateXMatrix(-Math.PI / 2)
            ' The body is rotated -π/2 about X and revolved with radius D3/2, as in the angle
            ' valve.
            ListofFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Pl, D3 / 2,
                                                 Resolution, pColor, m1))


            ' Hex Nut Side 1 revolution
            If lAssemblyView = True Then
                ' The lower nut, sized by the inlet thread diameter D1, is added only in assembly
                ' view.
                Dim mNutSide As New VectorDraw.Geometry.Matrix
                mNutSide.RotateXMatrix(-Math.PI / 2)
                ListofFigures.Add(
                SpareParts_NutOuterHexagon(doc,
                                           D1,
                                           L6,
                                           Resolution,
                                           pColor,
                                           mNutSide, False))
            End If
            ' Hex Nut Side 2 revolution
            Dim mNutSideOther As New VectorDraw.Geometry.Matrix
            mNutSideOther.RotateXMatrix(-Math.PI / 2)
            ' D4 + L6 equals L0 - L6 - 2·L8, the bottom of the collar step, e.g. 0.008 + 0.005 =
            ' 0.013.
            mNutSideOther.TranslateMatrix(0, D4 + L6, 0)
            ListofFigures.Add(
                    SpareParts_NutOuterHexagon(doc,
                                       L7,
                                       L6,
                                       Resolution,
                                       pColor,
                                       mNutSideOther, False))
            '*************************************
            'Create Radiator Valve Stem
            Dim mStem As New VectorDraw.Geometry.Matrix
            ' The stem starts at height L0 - L3 and Z offset D1/2. Its length argument L9 - D1/2
            ' brings its far end to Z = L9, where the handle is placed.
            mStem.TranslateMatrix(0, L0 - L3, D1 / 2)
            ListofFigures.Add(
                        VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L10, (L9 - D1 / 2),
                                    Resolution, True, pColor, mStem))
            'Create Radiator Valve Handle
            Dim mHandle As New VectorDraw.Geometry.Matrix
            ' The handle sits at the same height as the stem and at Z = L9, the stem's end.
            mHandle.TranslateMatrix(0, L0 - L3, L9)

            ' With the flag set, a thermostatic head replaces the hand wheel. Both get L4, L14 and
            ' a new default Color rather than pColor.
            If AddThermostaticHead Then
                ListofFigures.AddRange(
                SpareParts_RadiatorThermostaticHead(doc,
                                                    L4,
                                                    L14,
                                                    Resolution,
                                                    mHandle,
                                                     New System.Drawing.Color))
            Else


                ListofFigures.AddRange(
                    SpareParts_RadiatorValveHandWheel(doc,
                                                      L4,
                                                      L14,
                                                      Resolution,
                                                      mHandle,
                                                       New System.Drawing.Color))
            End If
            Return ListofFigures

        End Function

#End Region
#Region "Spare parts for Ball valve"


        ''' <summary>
        ''' Ball valve body whose two nuts sit on a common outer half-width of L2. The upper nut (L5
        ''' by L6) and lower nut (L9 by L7) are revolved as hexagons at heights that match the
        ''' profile's steps. A stem cylinder and the operating handle are then placed above the body
        ''' at height L0 - L3.
        ''' </summary>
        Public Shared Function SpareParts_BallValve_MaleFemale_SymetricalBody(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                   Port1 As ModelConnection,
                                                   handlecolor As PipeAccessoryTable.ColorOfHandle,
                                                   OperationHandle As PipeAccessoryTable.OperationHandleShape,
                                                   L0 As Double,
                                                   L1 As Double,
                                                   L2 As Double,
                                                   L3 As Double,
                                                   L4 As Double,
                                                   L5 As Double,
                                                   L6 As Double,
                                                   L7 As Double,
                                                   L8 As Double,
                                                   L9 As Double,
                                                   L10 As Double,
                                                   L11 As Double,
                                                   L12 As Double,
                                                   ByVal Resolution As Integer,
                                                   ByVal pColor As System.Drawing.Color,
                                                   lAssemblyView As Boolean) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            '''''''''''''''''''''
            '* PARAMETER INPUTS 
            '''''''''''''''''''''
            ' Ports 1 = Inlet Port
            ' Operation Handle Colour: RED , BLUE
            ' Operation Handle Shape: X  , +
            ' L0(A1) 	= Height
            ' L1 (A2)	= HalfRoundDiam2
            ' L2 (A4)	= Cylinder
            ' L3 (A3)	= SquareDiam2
            ' L4 (A5)	= Diameter
            ' L5 (A6)	= Hexagonal Nut Diameter
            ' L6 (A7)	= Hexagonal Nut Height1
            ' L7 (A9)	= Hexagonal Nut Diameter
            ' L8 (A8)	= Height
            ' L9 (A10)	= Diameter Height
            ' L10 (A11)	= Operation Handle Diameter
            ' L11  (A12)	= Operation Handle Height1
            ' L12  (A13)	= Operation Handle Diameter ≥ 15mm
            '''''''''''''''''''''

            Dim ListofFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)()
            ' An empty list is returned when L0 or L1 is zero. L1 is also the stem's far Z offset,
            ' so zero would leave no stem length.
            If L0 = 0 Or L1 = 0 Then Return ListofFigures

            ' Create Female/Male Port Thread 1 , Diam D1 , Thread Pitch Pitch1 , Vertical Distance 1 , Vertical Distance 2 , Vertical Distance 3
            Dim D1 As Double = 0.0 : Dim R1 As Double = 0.0 : Dim Pitch1 As Double = 0.0 : Dim VD11 As Double = 0.0 : Dim VD12 As Double = 0.0 : Dim VD13 As Double = 0.0
            D1 = CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, R1, Pitch1, VD11, VD12, VD13)

            ' The body diameter is two pitches below the thread diameter, e.g. D1 = 0.020 and
            ' Pitch1 = 0.0015 give D2 = 0.017; half of it is the revolution radius.
            Dim D2 As Double = D1 - 2 * Pitch1
            ' vd2 is a fixed straight drop and vd1 a fixed equal down-and-right step, so each body
            ' shoulder ends in a 45° corner.
            Dim vd1 As Double = 0.002
            Dim vd2 As Double = 0.004
            Dim Center As Point = Point.Zero()
            Dim p1 As Point
            Dim p2 As Point
            Dim p3 As Point
            Dim p4 As Point
            Dim p5 As Point
            Dim p6 As Point
            Dim p7 As Point
            Dim p8 As Point
            Dim p9 As Point
            Dim p10 As Point
            Dim p11 As Point
            Dim p12 As Point
            Dim p13 As Point
            Dim p14 As Point
            Dim p15 As Point

            Dim p1h As Point
            Dim p2h As Point
            Dim p3h As Point
            Dim p4h As Point
            Dim p5h As Point
            Dim p6h As Point
            Dim p7h As Point
            Dim p8h As Point
            Dim p9h As Point
            Dim p10h As Point
            Dim p11h As Point
            Dim p12hMinus As Point

            Dim Pl As Polyline = New Polyline

            If lAssemblyView = True Then
                p2h = Center.PolarUp(L0 - L8)
                p3h = p2h.PolarLeft((L5 - D2) / 2)
                p4h = p3h.PolarDown(L6)
                ' Moving out by (2·L2 - L5)/2 from the nut edge puts the shoulder at the same
                ' distance, measured from the nut step's start, as the lower side's (2·L2 - L9)/2
                ' step. The two shoulders therefore line up, which makes the body symmetrical.
                p5h = p4h.PolarLeft((2 * L2 - L5) / 2)
                p6h = p5h.PolarDown(vd2)
                p7h = p6h.PolarDown(vd1).PolarRight(vd1)
                ' The lower side is built up from the base: out by (L9 - D2)/2, up the nut height
                ' L7, out to the shoulder, then mirrored vd2 and vd1 steps toward the upper
                ' corner.
                p9h = Center.PolarLeft((L9 - D2) / 2)
                p8h = p9h.PolarUp(L7)
                p10h = p8h.PolarLeft((2 * L2 - L9) / 2)
                p11h = p10h.PolarUp(vd2)
                p12hMinus = p11h.PolarUp(vd1).PolarRight(vd1)

                Pl = New Polyline(True,
                                          Center, '1
                                          p2h, '2
                                          p3h, '3
                                          p4h, '4
                                          p5h, '5
                                          p6h, '6
                                          p7h, '7
                                          p12hMinus, '8
                                          p11h, '9
                                          p10h, '10
                                          p8h, '11
                                          p9h) '12
                ' The assembly profile ends L8 lower, so L0 is reduced by L8 and L8 set to zero.
                ' The nut, stem and handle offsets below then follow it. For example L0 = 0.030
                ' and L8 = 0.005 put the upper nut at 0.025 - L6, the height of p4h.
                L0 = L0 - L8
                L8 = 0
            Else

                ' Detailed view adds a thread over the top L6 span (p2 to p3) with R1 and another
                ' over the bottom L8 span (p9 to p9h). The lower nut therefore starts at L8.
                p1 = Center.PolarUp(L0 - L6)
                p2 = p1.PolarLeft((D1 - D2) / 2)
                p3 = p2.PolarUp(L6)
                p4 = p3.PolarLeft((L5 - D1) / 2)
                p5 = p4.PolarDown(L6)
                p6 = p5.PolarLeft((2 * L2 - L5) / 2)
                p7 = p6.PolarDown(vd2)
                p8 = p7.PolarDown(vd1).PolarRight(vd1)
                p9h = Center.PolarLeft((D1 - D2) / 2)
                p9 = p9h.PolarUp(L8)
                p11 = p9.PolarLeft((L9 - D1) / 2)
                p12 = p11.PolarUp(L7)
                p13 = p12.PolarLeft((2 * L2 - L9) / 2)
                p14 = p13.PolarUp(vd2)
                p15 = p14.PolarUp(vd1).PolarRight(vd1)


                Pl.Vertexes.Add(New Vertex(Center))
                Pl.Vertexes.Add(New Vertex(p1))
                For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p2, p3, R1)
                    Pl.Vertexes.Add(New Vertex(p))
                Next
                Pl.Vertexes.Add(New Vertex(p4))
                Pl.Vertexes.Add(New Vertex(p5))
                Pl.Vertexes.Add(New Vertex(p6))
                Pl.Vertexes.Add(New Vertex(p7))
                Pl.Vertexes.Add(New Vertex(p8))
                Pl.Vertexes.Add(New Vertex(p15))
                Pl.Vertexes.Add(New Vertex(p14))
                Pl.Vertexes.Add(New Vertex(p13))
                Pl.Vertexes.Add(New Vertex(p12))
                Pl.Vertexes.Add(New Vertex(p11))

                ' The bottom thread runs from p9 down to p9h on the base line, and the closed
                ' polyline then returns from p9h to Center.
                For Each p In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(p9, p9h, R1)
                    Pl.Vertexes.Add(New Vertex(p))
                Next
                Pl.IsClosed = True
            End If

            Dim m1 As New VectorDraw.Geometry.Matrix
            m1.RotateXMatrix(-Math.PI / 2)
            ListofFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Pl, D2 / 2,
                                                 Resolution, pColor, m1))

            '****************************
            'Create Ball Valve Nut
            Dim m2 As New VectorDraw.Geometry.Matrix
            m2.RotateXMatrix(-Math.PI / 2)
            ' The lower nut starts at L8, which is zero after the assembly-view adjustment and the
            ' p9 height in detailed view.
            m2.TranslateMatrix(0, L8, 0)
            Dim m22 As New VectorDraw.Geometry.Matrix
            m22.RotateXMatrix(-Math.PI / 2)
            ' The upper nut starts at L0 - L6, e.g. 0.030 - 0.005 = 0.025 in detailed view, where
            ' its L6-high step begins.
            m22.TranslateMatrix(0, L0 - L6, 0)
            ListofFigures.Add(
                SpareParts_NutOuterHexagon(doc,
                                           L9,
                                           L7,
                                           Resolution,
                                           pColor,
                                           m2, False))
            ListofFigures.Add(
                    SpareParts_NutOuterHexagon(doc,
                                               L5,
                                               L6,
                                               Resolution,
                                               pColor,
                                               m22, False))
            '*************************************
            'Create Ball Valve Stem
            Dim mStem As New VectorDraw.Geometry.Matrix
            ' The stem starts at Z = D2/2 with length L1 - D2/2, so it ends at Z = L1, where the
            ' handle matrix places the handle.
            mStem.TranslateMatrix(0, L0 - L3, D2 / 2)
            ListofFigures.Add(
                        VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, L4, L1 - D2 / 2,
                                    Resolution, False, pColor, mStem))
            '*************************************
            'Create Ball Valve Handle
            Dim mHandle As New VectorDraw.Geometry.Matrix
            ' The handle gets the caller's colour and shape choices, L11, L10 and L4, and False as
            ' its last argument.
            mHandle.TranslateMatrix(0, L0 - L3, L1)
            ListofFigures.AddRange(
                SpareParts_BallValve_OperatiingHandle(doc,
                                                       handlecolor,
                                                       OperationHandle,
                                                       L11,
                                                       L10,
                                                       L4,
                                                       mHandle,
                                                       Resolution,
                                                       False))

            Return ListofFigures

        End Function

#End Region
        ''' <summary>
        ''' Hexagon nut of a given flat width and height. It is built as a thin rectangular profile
        ''' passed with radius Diam/2 and a fixed six segments, whatever Resolution is given.
        ''' </summary>
        Public Shared Function SpareParts_NutOuterHexagon(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                    ByVal Diam As Double,
                                                    ByVal Height As Double,
                                                    ByVal Resolution As Integer,
                                                    ByVal pColor As System.Drawing.Color,
                                                    ByVal m As VectorDraw.Geometry.Matrix,
                                                    Optional ByVal AddKapaki1 As Boolean = False,
                                                    Optional ByVal AddKapaki2 As Boolean = False) As VectorDraw.Professional.vdFigures.vdPolyface


            Dim ListofFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)()

            Dim R As Double = Diam / 2
            ' 0.866 is about √3/2, so d is the corner radius of a hexagon whose flat-to-flat width
            ' is Diam. For example Diam = 0.016 gives R = 0.008, d ≈ 0.00924 and a ≈ 0.00124.
            Dim d As Double = R / 0.866
            Dim a As Double = d - R
            Dim Center As Point = Point.Zero()
            Dim p1 As Point = Center.PolarUp(Height)
            ' The profile width a is the gap between the corner radius and the flat radius.
            Dim p2 As Point = p1.PolarLeft(a)
            Dim p3 As Point = p2.PolarDown(Height)
            Dim Pl As Polyline = New Polyline(True,
                                          Center, '1
                                          p1, '2 
                                          p2, '3
                                          p3) '4
            ' Six revolution segments are passed in place of Resolution, giving a six-sided
            ' result.
            Return VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Pl, R,
                                                 6, pColor, m)

        End Function

        ''' <summary>
        ''' Magnetic filter tank body as one revolved profile of stacked sections h4, h3, h2 and h1
        ''' with diameters d3, d2 and d1. The h3 section is a sloped transition.
        ''' </summary>
        Public Shared Function SpareParts_Magnetic_Filter_Tank(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                    ByVal h1 As Double,
                                                    ByVal h2 As Double,
                                                    ByVal h3 As Double,
                                                    ByVal h4 As Double,
                                                    ByVal d1 As Double,
                                                    ByVal d2 As Double,
                                                    ByVal d3 As Double,
                                                    ByVal d4 As Double,
                                                    ByVal Resolution As Integer,
                                                    ByVal pColor As System.Drawing.Color,
                                                    ByVal m As VectorDraw.Geometry.Matrix
                                                    ) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)


            Dim ListofFigures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)()
            Dim center = Point.Zero()
            ' Each left step is half a diameter or half a diameter difference, so X tracks the
            ' section radius: -d3/2, then -d2/2, then -d1/2.
            Dim p1 = center.PolarLeft(d3 / 2)
            Dim p2 = p1.PolarUp(h4)

            ' Up h3 and out (d2 - d3)/2 in one step, so this edge is sloped. For example d2 = 0.06
            ' and d3 = 0.04 move it out 0.01 over h3.
            Dim p3 = p2.PolarUp(h3).PolarLeft(d2 / 2 - d3 / 2)
            Dim p4 = p3.PolarUp(h2)
            Dim p5 = p4.PolarLeft(d1 / 2 - d2 / 2)
            Dim p6 = p5.PolarUp(h1)
            ' Stepping right by d1/2 brings the last point back to X = 0 at height h4 + h3 + h2 +
            ' h1, so the profile closes along the axis.
            Dim p7 = p6.PolarRight(d1 / 2)
            Dim pl = New Polyline(True,
                                  center, '1
                                  p1, '2 
                                  p2, '3
                                  p3, '4
                                  p4, '5
                                  p5, '6
                                  p6, '7
                                  p7) '8

            ' Revolved with d3/2 as the radius argument and placed by the caller's matrix.
            ListofFigures.Add(VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pl, d3 / 2,
                                                 Resolution, pColor, m))
            Return ListofFigures

        End Function

        ''' <summary>
        ''' Flat gasket ring of a given thickness between two diameters, returned as a single
        ''' polyface.
        ''' </summary>
        Public Shared Function SpareParts_SelfSealingGasket(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                    ByVal Diam1 As Double,
                                                    ByVal Diam2 As Double,
                                                    ByVal Thickness As Double,
                                                    ByVal pColor As System.Drawing.Color,
                                                    ByVal Resolution As Integer,
                                                    ByVal m As VectorDraw.Geometry.Matrix) As VectorDraw.Professional.vdFigures.vdPolyface

            Dim center = Point.Zero()
            Dim p1 = center.PolarUp(Thickness)
            ' The ring width is half the diameter difference, e.g. Diam1 = 0.030 and Diam2 = 0.020
            ' give 0.005, revolved with radius Diam2/2.
            Dim p2 = p1.PolarLeft((Diam1 - Diam2) / 2)
            Dim p3 = p2.PolarDown(Thickness)
            Dim pl = New Polyline(True,
                                          center, '1
                                          p1, '2 
                                          p2, '3
                                          p3) '4
            Return VelmeMex.Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, pl, Diam2 / 2,
                                                 Resolution, pColor, m)

        End Function

        ''' <summary>
        ''' Drain cap stacked along Z: a cylinder of height H1, the gasket of thickness H2 and a
        ''' hexagon of height H3. All three are built in a local frame and then moved together by m.
        ''' </summary>
        Public Shared Function SpareParts_DrainCap(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
                                                    ByVal D1 As Double, 'diam
                                                    ByVal D2 As Double, 'diam
                                                    ByVal H1 As Double,
                                                    ByVal H2 As Double,
                                                    ByVal H3 As Double,
                                                    ByVal pColor As System.Drawing.Color,
                                                    ByVal Resolution As Integer,
                                                    ByVal m As VectorDraw.Geometry.Matrix
                                                    ) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim result As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)()
            ' The cylinder gets no matrix, so it sits at the local origin and forms the base of
            ' the stack.
            result.Add(VelmeMex.Drawings.CommonSketches.GetCylinderPolyface(doc, D1, H1, Resolution, False, pColor, Nothing))
            Dim m2 = New VectorDraw.Geometry.Matrix()
            m2.TranslateMatrix(0, 0, H1)
            ' The gasket sits on top of the cylinder at Z = H1 and is coloured black, not pColor.
            result.Add(SpareParts_SelfSealingGasket(doc, D1, D2, H2, System.Drawing.Color.Black, Resolution, m2))
            Dim m1 = New VectorDraw.Geometry.Matrix()
            ' The hexagon starts above cylinder and gasket, e.g. H1 = 0.010 and H2 = 0.002 put it
            ' at 0.012. With H3 = 0.008 the top is at 0.020.
            m1.TranslateMatrix(0, 0, H1 + H2)

            result.Add(VelmeMex.Drawings.CommonSketches.GetHexagonPolyface(doc, D1, H3, True, pColor, m1))

            ' m is applied only after every part has its local offset, so the whole cap moves as
            ' one and the stack's spacing is kept.
            result.ForEach(Sub(f As VectorDraw.Professional.vdPrimaries.vdFigure) f.Transformby(m))
            Return result
        End Function


#End Region

    End Class
End Namespace
