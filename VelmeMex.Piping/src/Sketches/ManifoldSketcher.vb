' Builds 3D VectorDraw figures for pipe manifolds: headers, outlet ports, and the valves, vents,
' flow meters and caps fitted to them. The two public Assembled entry points pick a colour from
' the material, then either draw a flat red/blue schematic or call the Add* helpers. Each helper
' positions its parts with translation and rotation matrices and calls the SpareParts_* builders.
' Each builder sketches a profile at the origin, revolves or extrudes it, and applies the matrix
' it was given. Every call returns a new List(Of vdFigure) that the caller concatenates, so no
' state carries over between calls.
Option Explicit On
Option Strict Off

Imports VelmeMex.Piping.Products
Imports VectorDraw.Geometry
Imports VelmeMex.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Utilities
Imports VelmeMex.Drawings

Namespace Sketches
    ''' <summary>
    ''' Has only Shared functions and no fields, so the order of calls never matters and results can
    ''' be built independently.
    ''' </summary>
    Public Class ManifoldSketcher

        ''' <summary>
        ''' Returns the figures for a full heating-type manifold. CurveResolution = 0 gives a
        ''' wireframe schematic. Otherwise, when L2 and L3 are both non-zero, headers, outlets and
        ''' optional inlet valves and air-vent kits are built and then rotated into the final pose.
        ''' L2 = 0 or L3 = 0 with a non-zero resolution gives an empty list. The L* values are
        ''' consumed as coordinates and offsets by the helpers below, and the same letter means the
        ''' same value across all of them.
        ''' </summary>
        Public Shared Function ManifoldAssembled(ByVal doc As vdDocument,
                             Port1 As Products.ModelConnection,
                             Port2 As Products.ModelConnection,
                             NoOfPorts As Integer,
                             NoOfHeaders As Elements.ManifoldNoOfHeaders,
                             ManifoldType As TypeOfManifold,
                             ManifoldMaterial As ManifoldMaterial,
                             PrimaryPortPosition As CustomManifoldPrimaryPortPosition,
                             SecondaryPortDirection As CustomManifoldSecondaryPortDirection,
                             SupplyHeaderPosition As ManifoldSupplyHeaderPosition,
                             ShutOfHandWheelColor As System.Drawing.Color,
                             BalancingValveCupColor As System.Drawing.Color,
                             Manifold_Has_Flow_Meters As Boolean,
                             Manifold_Has_Lockshield_valves As Boolean,
                             ManifoldShutOffValvesIndex As ManifoldShutOffValve,
                             ManifoldAirVentValvesIndex As ManifoldAirVentValve,
                             L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L9 As Double, L10 As Double, L12 As Double,
                             Optional lAssemblyView As Boolean = False,
                             Optional ByVal CurveResolution As Integer = 6,
                             Optional ByVal MyColor As System.Drawing.Color = Nothing
                             ) As List(Of vdPrimaries.vdFigure)

            ' A caller that omits MyColor gets the default Color structure, and the material then
            ' picks the fill colour. Any material not listed falls to Goldenrod, and an explicit
            ' colour always wins.
            If MyColor = Nothing Then
                Select Case ManifoldMaterial
                    Case ManifoldMaterial.Stainless_Steel
                        MyColor = System.Drawing.Color.Silver
                    Case ManifoldMaterial.Brass_Chrome_plated
                        MyColor = System.Drawing.Color.DarkKhaki
                    Case ManifoldMaterial.Brass_Nickel_plated
                        MyColor = System.Drawing.Color.BurlyWood
                    Case ManifoldMaterial.TechnoPolymer
                        MyColor = System.Drawing.Color.DarkGray
                    Case ManifoldMaterial.Polypropylene
                        MyColor = System.Drawing.Color.Green
                    Case Else
                        MyColor = System.Drawing.Color.Goldenrod
                End Select
            End If

            ' Collects every figure from every branch. The caller receives this list and owns it.
            Dim MyList As New List(Of vdFigure)


            ' A resolution of zero skips all solid geometry and draws the supply line, the return
            ' line and one closed outline per port. These figures are never passed through the
            ' final matrix at the end of the method.
            If CurveResolution = 0 Then
                'First Line
                Dim StartPoint As New Geometry.Point(0, L10 / 2, 0, -1, -1)
                Dim EndPoint As New Geometry.Point(L0, L10 / 2, 0, -1, -1)

                'PRIMARY INLET

                Dim L01 As New Geometry.Point(L4, L10 / 2, 0, -1, -1)
                ' The first supply port outline is centred at x = L4 on the supply line and is L5
                ' wide: L5/2 is added and subtracted around the centre.
                Dim St3 As Geometry.Point = L01.PolarUp(L5 / 2)
                Dim En3 As Geometry.Point = L01.PolarDown(L5 / 2)

                'PRIMARY OUTLET

                Dim L02 As New Geometry.Point(L4, L10 / 2, -(L5 + L1 / 2), -1, -1)
                ' The outline's far edge sits at depth L5 + L1/2 below the line. Example: L5 =
                ' 0.02 and L1 = 0.04 put it at z = -0.04.
                Dim St4 As Geometry.Point = L02.PolarUp(L5 / 2)
                Dim En4 As Geometry.Point = L02.PolarDown(L5 / 2)


                'Second Line
                Dim StartPoint2 As New Geometry.Point(0, -L10 / 2, -L9, -1, -1)
                ' The return line mirrors the supply line across y = 0 (at -L10/2) and is dropped
                ' L9 lower in z, so every return point below carries the extra -L9.
                Dim EndPoint2 As New Geometry.Point(L0, -L10 / 2, -L9, -1, -1)

                ' The return port outline uses the same x = L4 and L5 width as the supply one,
                ' only moved to the return line's y and z.
                Dim L03 As New Geometry.Point(L4, -L10 / 2, -L9, -1, -1)
                Dim St5 As Geometry.Point = L03.PolarUp(L5 / 2)
                Dim En5 As Geometry.Point = L03.PolarDown(L5 / 2)

                'PRIMARY OUTLET

                Dim L04 As New Geometry.Point(L4, -L10 / 2, -(L9 + L5 + L1 / 2), -1, -1)
                Dim St6 As Geometry.Point = L04.PolarUp(L5 / 2)
                Dim En6 As Geometry.Point = L04.PolarDown(L5 / 2)

                ' Supply is drawn in red and return in blue, with zero line weight and the colours
                ' hard-coded rather than taken from MyColor.
                MyList.Add(New Geometry.Line(StartPoint, EndPoint, "").ToVdline(doc, System.Drawing.Color.Red, VdConstLineWeight.LW_0, Nothing, "", Nothing))

                MyList.Add(New Geometry.Polyline(New Geometry.Point() {St3, En3, St4, En4}, True).ToVdPolyline(doc, System.Drawing.Color.Red, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))

                MyList.Add(New Geometry.Line(StartPoint2, EndPoint2, "").ToVdline(doc, System.Drawing.Color.Blue, VdConstLineWeight.LW_0, Nothing, "", Nothing))
                MyList.Add(New Geometry.Polyline(New Geometry.Point() {St5, En5, St6, En6}, True).ToVdPolyline(doc, System.Drawing.Color.Blue, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
                ' The first port pair is already drawn, so this loop adds ports 2..NoOfPorts,
                ' shifting all eight corners by L3 each pass. Port k then sits (k-1)*L3 past the
                ' first; with L4 = 0.05 and L3 = 0.05 the fourth port is centred at 0.20. A
                ' NoOfPorts of 1 or less draws only the first pair.
                For counter = 2 To NoOfPorts
                    St3 = St3.PolarRight(L3)
                    En3 = En3.PolarRight(L3)
                    St4 = St4.PolarRight(L3)
                    En4 = En4.PolarRight(L3)

                    MyList.Add(New Geometry.Polyline(New Geometry.Point() {St3, En3, St4, En4}, True).ToVdPolyline(doc, System.Drawing.Color.Red, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))

                    St5 = St5.PolarRight(L3)
                    En5 = En5.PolarRight(L3)
                    St6 = St6.PolarRight(L3)
                    En6 = En6.PolarRight(L3)

                    MyList.Add(New Geometry.Polyline(New Geometry.Point() {St5, En5, St6, En6}, True).ToVdPolyline(doc, System.Drawing.Color.Blue, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))


                Next

            ElseIf L2 = 0 Or L3 = 0 Then
                ' Solid mode needs both the header thread size (L2) and the port pitch (L3). If
                ' either is zero, nothing at all is drawn.
                Return MyList
            Else
                'only Connections
                MyList.AddRange(AddUpperAndLowerHeaders(doc, Port1, NoOfPorts, NoOfPorts, NoOfHeaders, MyColor, ManifoldType, ManifoldMaterial, PrimaryPortPosition, SecondaryPortDirection, L0, L1, L2, L3, L5, L6, L7, L9, L10, L12, CurveResolution, lAssemblyView))

                ' NoOfPorts is passed as both counts, so for a sanitary type every outlet gets
                ' both a supply and a return port. The headers call above likewise receives
                ' NoOfPorts as its missing-port count.
                MyList.AddRange(AddOutletPortsPlusAccessories(doc, Port2, NoOfPorts, NoOfPorts, NoOfHeaders, MyColor, ManifoldType, SupplyHeaderPosition, SecondaryPortDirection, ShutOfHandWheelColor, BalancingValveCupColor, Manifold_Has_Flow_Meters, Manifold_Has_Lockshield_valves, ManifoldShutOffValvesIndex, ManifoldAirVentValvesIndex, L1, L2, L3, L4, L5, L6, L7, L9, L10, L12, CurveResolution, lAssemblyView))

                ' Inlet shut-off valves and end-piece kits are added only for the manifold type
                ' whose enum value is 0, and only when the matching option is not its zero member.
                If ManifoldType = 0 AndAlso ManifoldShutOffValvesIndex <> 0 Then
                    MyList.AddRange(AddInletShutOffValve(doc, Port1, MyColor, SupplyHeaderPosition, ManifoldShutOffValvesIndex, L9, L10, CurveResolution))
                End If

                If ManifoldType = 0 AndAlso ManifoldAirVentValvesIndex <> 0 Then
                    MyList.AddRange(AddAirVentValvesPlusDrainCockPlusThermometer(doc, Port1, MyColor, ManifoldAirVentValvesIndex, L0, L1, L4, L9, L10, CurveResolution))
                End If
                ' Rotates every collected figure -90° about Z, so a point at (1, 0) moves to (0,
                ' -1), and shifts it L10/2 along Y. This sets the pose of the whole assembly, and
                ' the helpers above all build in the unrotated frame.
                Dim Mx As New VectorDraw.Geometry.Matrix
                Mx.RotateZMatrix(-Math.PI / 2)
                Mx.TranslateMatrix(New gPoint(0, L10 / 2))
                MyList.ForEach(Sub(f) f.Transformby(Mx))
            End If

            ' In schematic mode this returns the untransformed wireframe; in solid mode it returns
            ' the rotated assembly.
            Return MyList
        End Function

        ''' <summary>
        ''' The sanitary counterpart of ManifoldAssembled. The type is forced to SanitaryManifold,
        ''' and the hot side can have fewer ports than the cold side. Flow meters, lockshield caps
        ''' and air vents are switched off, both handwheel colours are blue, and the type-0 inlet
        ''' valve and end-piece steps are absent.
        ''' </summary>
        Public Shared Function ManifoldSanitaryAssembled(ByVal doc As vdDocument,
                                                         Port1 As Products.ModelConnection,
                                                         Port2 As Products.ModelConnection,
                                                         NoOfDCWPorts As Integer,
                                                         NoOfMissingHotPorts As Integer,
                                                         NoOfHeaders As Elements.ManifoldNoOfHeaders,
                                                         ManifoldMaterial As ManifoldMaterial,
                                                         PrimaryPortPosition As CustomManifoldPrimaryPortPosition,
                                                         SecondaryPortDirection As CustomManifoldSecondaryPortDirection,
                                                         SupplyHeaderPosition As ManifoldSupplyHeaderPosition,
                                                         ManifoldShutOffValvesIndex As ManifoldShutOffValve,
                                                         L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L9 As Double, L10 As Double, L12 As Double,
                                                         Optional lAssemblyView As Boolean = False,
                                                         Optional ByVal CurveResolution As Integer = 6,
                                                         Optional ByVal MyColor As System.Drawing.Color = Nothing
                                                         ) As List(Of vdPrimaries.vdFigure)
            ' Same material-to-colour table as ManifoldAssembled, applied only when no colour was
            ' given.
            If MyColor = Nothing Then
                Select Case ManifoldMaterial
                    Case ManifoldMaterial.Stainless_Steel
                        MyColor = System.Drawing.Color.Silver
                    Case ManifoldMaterial.Brass_Chrome_plated
                        MyColor = System.Drawing.Color.DarkKhaki
                    Case ManifoldMaterial.Brass_Nickel_plated
                        MyColor = System.Drawing.Color.BurlyWood
                    Case ManifoldMaterial.TechnoPolymer
                        MyColor = System.Drawing.Color.DarkGray
                    Case ManifoldMaterial.Polypropylene
                        MyColor = System.Drawing.Color.Green
                    Case Else
                        MyColor = System.Drawing.Color.Goldenrod
                End Select
            End If

            Dim MyList As New List(Of vdFigure)


            ' The schematic uses NoOfDCWPorts for both the red and the blue rows, so missing hot
            ' ports are not reflected here.
            If CurveResolution = 0 Then
                'First Line
                Dim StartPoint As New Geometry.Point(0, L10 / 2, 0, -1, -1)
                Dim EndPoint As New Geometry.Point(L0, L10 / 2, 0, -1, -1)

                'PRIMARY INLET

                Dim L01 As New Geometry.Point(L4, L10 / 2, 0, -1, -1)
                Dim St3 As Geometry.Point = L01.PolarUp(L5 / 2)
                Dim En3 As Geometry.Point = L01.PolarDown(L5 / 2)

                'PRIMARY OUTLET

                Dim L02 As New Geometry.Point(L4, L10 / 2, -(L5 + L1 / 2), -1, -1)
                Dim St4 As Geometry.Point = L02.PolarUp(L5 / 2)
                Dim En4 As Geometry.Point = L02.PolarDown(L5 / 2)


                'Second Line
                Dim StartPoint2 As New Geometry.Point(0, -L10 / 2, -L9, -1, -1)
                Dim EndPoint2 As New Geometry.Point(L0, -L10 / 2, -L9, -1, -1)

                Dim L03 As New Geometry.Point(L4, -L10 / 2, -L9, -1, -1)
                Dim St5 As Geometry.Point = L03.PolarUp(L5 / 2)
                Dim En5 As Geometry.Point = L03.PolarDown(L5 / 2)

                'PRIMARY OUTLET

                Dim L04 As New Geometry.Point(L4, -L10 / 2, -(L9 + L5 + L1 / 2), -1, -1)
                Dim St6 As Geometry.Point = L04.PolarUp(L5 / 2)
                Dim En6 As Geometry.Point = L04.PolarDown(L5 / 2)

                MyList.Add(New Geometry.Line(StartPoint, EndPoint, "").ToVdline(doc, System.Drawing.Color.Red, VdConstLineWeight.LW_0, Nothing, "", Nothing))

                MyList.Add(New Geometry.Polyline(New Geometry.Point() {St3, En3, St4, En4}, True).ToVdPolyline(doc, System.Drawing.Color.Red, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))

                MyList.Add(New Geometry.Line(StartPoint2, EndPoint2, "").ToVdline(doc, System.Drawing.Color.Blue, VdConstLineWeight.LW_0, Nothing, "", Nothing))
                MyList.Add(New Geometry.Polyline(New Geometry.Point() {St5, En5, St6, En6}, True).ToVdPolyline(doc, System.Drawing.Color.Blue, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
                ' Draws ports 2..NoOfDCWPorts on both rows, each L3 further along; a count of 1 or
                ' less leaves only the first pair.
                For counter = 2 To NoOfDCWPorts
                    St3 = St3.PolarRight(L3)
                    En3 = En3.PolarRight(L3)
                    St4 = St4.PolarRight(L3)
                    En4 = En4.PolarRight(L3)

                    MyList.Add(New Geometry.Polyline(New Geometry.Point() {St3, En3, St4, En4}, True).ToVdPolyline(doc, System.Drawing.Color.Red, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))

                    St5 = St5.PolarRight(L3)
                    En5 = En5.PolarRight(L3)
                    St6 = St6.PolarRight(L3)
                    En6 = En6.PolarRight(L3)

                    MyList.Add(New Geometry.Polyline(New Geometry.Point() {St5, En5, St6, En6}, True).ToVdPolyline(doc, System.Drawing.Color.Blue, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))


                Next

            ElseIf L2 = 0 Or L3 = 0 Then
                ' Without a header size or port pitch, solid mode returns an empty list.
                Return MyList
            Else
                'only Connections
                MyList.AddRange(AddUpperAndLowerHeaders(doc, Port1, NoOfDCWPorts, NoOfMissingHotPorts, NoOfHeaders, MyColor, TypeOfManifold.SanitaryManifold, ManifoldMaterial, PrimaryPortPosition, SecondaryPortDirection, L0, L1, L2, L3, L5, L6, L7, L9, L10, L12, CurveResolution, lAssemblyView))

                ' The headers call just above gets the missing count, so the hot header shrinks.
                ' Here NoOfPorts2 = cold count minus missing, so hot outlets stop after that
                ' index. Example: 6 cold and 2 missing gives hot outlets on ports 1 to 4 and cold
                ' outlets on all 6.
                MyList.AddRange(AddOutletPortsPlusAccessories(doc, Port2, NoOfDCWPorts, NoOfDCWPorts - NoOfMissingHotPorts, NoOfHeaders, MyColor, TypeOfManifold.SanitaryManifold, SupplyHeaderPosition, SecondaryPortDirection, System.Drawing.Color.Blue, System.Drawing.Color.Blue, False, False, ManifoldShutOffValvesIndex, ManifoldAirVentValve.None, L1, L2, L3, L4, L5, L6, L7, L9, L10, L12, CurveResolution, lAssemblyView))

                ' Same final rotate-and-shift as the heating manifold, so both kinds of assembly
                ' come out in the same orientation.
                Dim Mx As New VectorDraw.Geometry.Matrix
                Mx.RotateZMatrix(-Math.PI / 2)
                Mx.TranslateMatrix(New gPoint(0, L10 / 2))
                MyList.ForEach(Sub(f) f.Transformby(Mx))
            End If

            Return MyList
        End Function
        ''' <summary>
        ''' Builds the upper (supply) and lower (return) header bodies for the given type and places
        ''' them with two fixed matrices. The lower header is always offset by L10 across and L9
        ''' down from the upper one. For custom manifolds with middle-along primary ports, it also
        ''' adds the two inlet stubs.
        ''' </summary>
        Private Shared Function AddUpperAndLowerHeaders(ByVal doc As vdDocument,
                                                     Port1 As Products.ModelConnection,
                                                     NoOfPorts As Integer,
                                                     NoOfMissingPorts As Integer,
                                                     NoOfHeaders As Elements.ManifoldNoOfHeaders,
                                                     MyColor As System.Drawing.Color,
                                                        ManifoldType As TypeOfManifold,
                                                        ManifoldMaterial As ManifoldMaterial,
                                                        PrimaryPortPosition As CustomManifoldPrimaryPortPosition,
                                                        SecondaryPortDirection As CustomManifoldSecondaryPortDirection,
                                                        L0 As Double,
                                                           L1 As Double, L2 As Double, L3 As Double, L5 As Double, L6 As Double, L7 As Double, L9 As Double, L10 As Double, L12 As Double,
                                                        CurveResolution As Integer,
                                                        lAssemblyView As Boolean) As List(Of vdPrimaries.vdFigure)
            Dim MyList As New List(Of vdFigure)


            'Εδώ βάζω πρώτα τα κεφάλαια που είναι μέσα στο MultiView . 
            'Επίσης εδώ προσανατολίζω την πολυλυάκια στον 3D χώρο παίρνοντας ανάδρομο μετασχηματισμό προς τα πίσω 
            'και όχι προς τα εμπός όπως στο αυτοκόλλητο .

            'Upper Header rotation 
            Dim R1 As New VectorDraw.Geometry.Matrix
            ' Turns each header's build axis (the profile and extrusion axis used in the
            ' SpareParts_*Header functions) by -90° about X. It then moves the header L12 along Y,
            ' so it starts where the outlet loop's L12 offset expects it.
            R1.RotateXMatrix(-Math.PI / 2)
            R1.TranslateMatrix(0, L12, 0)

            'Lower Header rotation 
            Dim R1distance As New VectorDraw.Geometry.Matrix
            ' Same turn as R1, moved L10 in X and -L9 in Z as well. These are the same offsets the
            ' outlet and valve matrices use for the return side.
            R1distance.RotateXMatrix(-Math.PI / 2)
            R1distance.TranslateMatrix(L10, L12, -L9)


            'πρώτα βάζω τα κεφάλια και μετά βάζω κάθε πισίνα ποσφεραντο ασφαλώς για τα περισσότερα travelcurves

            'Hederas 
            Select Case ManifoldType
                Case Products.TypeOfManifold.CustomMadeManifold
                    ' NoOfHeaders decides which headers exist. Both or OneForHotWater gives the
                    ' upper header.
                    If NoOfHeaders = Elements.ManifoldNoOfHeaders.Both Or NoOfHeaders = Elements.ManifoldNoOfHeaders.OneForHotWater Then

                        MyList.AddRange(SpareParts_CustomManifoldHeader(doc, MyColor,
                                                                        PrimaryPortPosition, Port1, L0, L1, L2, L7, R1, CurveResolution, lAssemblyView))

                    End If

                    If NoOfHeaders = Elements.ManifoldNoOfHeaders.Both Or NoOfHeaders = Elements.ManifoldNoOfHeaders.OneForColdWater Then
                        ' The lower header also needs a positive L9; with L9 of zero or below it
                        ' would coincide with or sit above the upper one, so it is skipped.
                        If L9 > 0 Then
                            MyList.AddRange(SpareParts_CustomManifoldHeader(doc, MyColor,
                                                                            PrimaryPortPosition, Port1, L0, L1, L2, L7, R1distance, CurveResolution, lAssemblyView))
                        End If
                    End If

                    ' Middle-along primaries get one inlet stub per header at mid-length (L0/2).
                    ' Both stubs are added whatever NoOfHeaders is.
                    If PrimaryPortPosition = CustomManifoldPrimaryPortPosition.HeaderMiddleAlong Then

                        Dim NewLeadValue1 As Double

                        ' The inlet offset sign is the reverse of the outlet offset in
                        ' AddOutletPortsPlusAccessories: UpWards gives -L5 here and +L5 there.
                        If SecondaryPortDirection = CustomManifoldSecondaryPortDirection.UpWards Then
                            NewLeadValue1 = -L5
                        Else
                            NewLeadValue1 = L5
                        End If

                        Dim T1 As New VectorDraw.Geometry.Matrix
                        T1.TranslateMatrix(0, L0 / 2, NewLeadValue1)
                        MyList.AddRange(SpareParts_CustomManifoldInletPort(doc, MyColor, SecondaryPortDirection, Port1, L2, L5, L6, T1, CurveResolution, lAssemblyView))


                        Dim T2 As New VectorDraw.Geometry.Matrix
                        ' The return inlet uses the same L10 and -L9 offsets as R1distance, so it
                        ' lands on the lower header.
                        T2.TranslateMatrix(L10, L0 / 2, NewLeadValue1 - L9)
                        MyList.AddRange(SpareParts_CustomManifoldInletPort(doc, MyColor, SecondaryPortDirection, Port1, L2, L5, L6, T2, CurveResolution, lAssemblyView))

                    End If

                Case Products.TypeOfManifold.SanitaryManifold

                    ' The upper sanitary header loses NoOfMissingPorts ports and
                    ' NoOfMissingPorts*L3 of length. Example: 8 ports, 2 missing, L0 = 0.5, L3 =
                    ' 0.05 gives 6 ports on a 0.4 body. This upper header is drawn with no
                    ' NoOfHeaders check.
                    MyList.AddRange(SpareParts_SanitaryManifoldHeader(doc, MyColor, Port1, NoOfPorts - NoOfMissingPorts,
                                                                      L0 - NoOfMissingPorts * L3, L1, L2, L3, R1, CurveResolution, lAssemblyView))
                    ' The lower sanitary header keeps the full count and length and is drawn only
                    ' for positive L9.
                    If L9 > 0 Then
                        MyList.AddRange(SpareParts_SanitaryManifoldHeader(doc, MyColor, Port1, NoOfPorts, L0, L1, L2, L3, R1distance, CurveResolution, lAssemblyView))
                    End If
                Case Else
                    ' Every type other than custom and sanitary lands here. Stainless steel gets a
                    ' square-section body and all other materials a round one with two flats.
                    If ManifoldMaterial = Products.ManifoldMaterial.Stainless_Steel Then

                        MyList.AddRange(SpareParts_ApartmentManifoldHeaderSquare(doc, MyColor, Port1, L0, L1, L2, R1, CurveResolution, lAssemblyView))
                        If L9 > 0 Then
                            MyList.AddRange(SpareParts_ApartmentManifoldHeaderSquare(doc, MyColor, Port1, L0, L1, L2, R1distance, CurveResolution, lAssemblyView))
                        End If
                    Else

                        MyList.AddRange(SpareParts_ApartmentManifoldHeaderRoundWithFlats(doc, MyColor, Port1, L0, L1, L2, R1, CurveResolution, lAssemblyView))
                        If L9 > 0 Then
                            MyList.AddRange(SpareParts_ApartmentManifoldHeaderRoundWithFlats(doc, MyColor, Port1, L0, L1, L2, R1distance, CurveResolution, lAssemblyView))
                        End If
                    End If

            End Select
            Return MyList
        End Function
        '-----------Τελος 16/6/2019----------------
        Private Shared Function AddOutletPortsPlusAccessories(ByVal doc As vdDocument,
                                                         Port2 As Products.ModelConnection,
                                                         NoOfPorts As Integer,
                                                         NoOfPorts2 As Integer,
                                                         NoOfHeaders As Elements.ManifoldNoOfHeaders,
                                                         MyColor As System.Drawing.Color,
                                                             ManifoldType As TypeOfManifold,
                                                            SupplyHeaderPosition As ManifoldSupplyHeaderPosition,
                                                             SecondaryPortDirection As CustomManifoldSecondaryPortDirection,
                                                        ShutOfHandWheelColor As System.Drawing.Color,
        BalancingValveCupColor As System.Drawing.Color,
        Manifold_Has_Flow_Meters As Boolean,
        Manifold_Has_Lockshield_valves As Boolean,
                                                        ManifoldShutOffValvesIndex As ManifoldShutOffValve,
                                                        ManifoldAirVentValvesIndex As ManifoldAirVentValve,
                                                        L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L9 As Double, L10 As Double, L12 As Double,
                                                         CurveResolution As Integer,
                                                         lAssemblyView As Boolean) As List(Of vdPrimaries.vdFigure)
            ' Loops over NoOfPorts positions along the headers and places, per type: custom stubs,
            ' sanitary outlets with optional shut-off stems, or apartment outlets plus handwheels
            ' and flow meters or caps. The supply-side figure of a pair uses the header at x = 0.
            ' The return-side figure adds L10 in x and -L9 in z, matching R1 and R1distance.
            Dim MyList As New List(Of vdFigure)
            'OUTLET Ports 
            For countera As Integer = 1 To NoOfPorts
                ' Distance of port countera from the header start. Example: L4 = 0.06, L3 = 0.05
                ' and countera = 3 gives 0.16.
                Dim LenvalueA = (countera - 1) * L3 + L4

                'ΕΔώ με αυτο τον τρόπο βάζοντας τον μετασχηματισμό τον κάνω να κουμπωσει στον εσωτερικό χώρο του ίδιου παιρνοντας την αλλαγή πρός τα πίσω 
                'και όχι όπως ήταν πρός τα πάνω

                Dim StartPoint, EndPoint As New VectorDraw.Geometry.Matrix
                ' StartPoint and EndPoint are matrices, not points, and each Dim gets its own New
                ' instance. The extra L12 matches the header shift in R1, and -L1/2 places the
                ' port at the header's side.
                StartPoint.TranslateMatrix(0, LenvalueA + L12, -L1 / 2)
                EndPoint.TranslateMatrix(L10, LenvalueA + L12, -L1 / 2 - L9)

                'Ρυθμίζοντας το μέσα του λουπάκι φαίνεται να τρέχει σε όσα επίπεδα και να βρίσκεται 
                Select Case ManifoldType
                    ' Custom ports are positioned without L12, unlike the StartPoint and EndPoint
                    ' matrices used by the other types.
                    Case Products.TypeOfManifold.CustomMadeManifold
                        Dim T1 As New VectorDraw.Geometry.Matrix
                        Dim NewLeadValue1 As Double
                        ' UpWards puts the stub +L5 off the header axis, and any other direction
                        ' puts it -L5 off.
                        If SecondaryPortDirection = CustomManifoldSecondaryPortDirection.UpWards Then
                            NewLeadValue1 = L5
                        Else
                            NewLeadValue1 = -L5
                        End If
                        T1.TranslateMatrix(0, LenvalueA, NewLeadValue1)
                        Dim T2 As New VectorDraw.Geometry.Matrix
                        T2.TranslateMatrix(L10, LenvalueA, NewLeadValue1 - L9)

                        ' Upper-header outlets follow the same NoOfHeaders test as the header
                        ' itself, so each stub has a header to sit on.
                        If NoOfHeaders = Elements.ManifoldNoOfHeaders.Both Or NoOfHeaders = Elements.ManifoldNoOfHeaders.OneForHotWater Then
                            MyList.AddRange(SpareParts_CustomManifoldOutletPort(doc, MyColor, SecondaryPortDirection, Port2, L2, L5, L6, T1, CurveResolution, lAssemblyView))
                        End If

                        If NoOfHeaders = Elements.ManifoldNoOfHeaders.Both Or NoOfHeaders = Elements.ManifoldNoOfHeaders.OneForColdWater Then
                            MyList.AddRange(SpareParts_CustomManifoldOutletPort(doc, MyColor, SecondaryPortDirection, Port2, L2, L5, L6, T2, CurveResolution, lAssemblyView))
                        End If

                    Case Products.TypeOfManifold.SanitaryManifold
                        ' Any shut-off option other than the zero member turns on the stem and
                        ' handwheel drawn by SpareParts_SanitaryManifoldOutletPort.
                        Dim eniaio = False
                        If ManifoldShutOffValvesIndex <> 0 Then eniaio = True


                        ' Hot (red) outlets exist only up to NoOfPorts2. Cold (blue) outlets are
                        ' placed at every index.
                        If countera <= NoOfPorts2 Then
                            MyList.AddRange(SpareParts_SanitaryManifoldOutletPort(doc, MyColor, System.Drawing.Color.Red, Port2, L2, L5, L6, eniaio, StartPoint, CurveResolution, lAssemblyView))
                        End If
                        MyList.AddRange(SpareParts_SanitaryManifoldOutletPort(doc, MyColor, System.Drawing.Color.Blue, Port2, L2, L5, L6, eniaio, EndPoint, CurveResolution, lAssemblyView))

                    Case Else

                        ' Apartment types put an outlet on both headers at every position. The
                        ' accessory matrices below sit on the opposite face (+L1/2) from the
                        ' outlets (-L1/2).
                        MyList.AddRange(SpareParts_ApartmentManifoldOutputPort(doc, MyColor, Port2, L5, StartPoint, CurveResolution, lAssemblyView))
                        MyList.AddRange(SpareParts_ApartmentManifoldOutputPort(doc, MyColor, Port2, L5, EndPoint, CurveResolution, lAssemblyView))
                        Dim T2 As New VectorDraw.Geometry.Matrix
                        Dim T3 As New VectorDraw.Geometry.Matrix
                        ' The handwheel (T2) and the flow meter or cap (T3) swap headers with
                        ' SupplyHeaderPosition. Upper puts the handwheel on the return header and
                        ' the meter on the supply header, and Lower does the reverse.
                        If SupplyHeaderPosition = ManifoldSupplyHeaderPosition.Upper Then
                            T2.TranslateMatrix(L10, LenvalueA + L12, L1 / 2 - L9)
                            T3.TranslateMatrix(0, LenvalueA + L12, L1 / 2)
                        Else
                            T2.TranslateMatrix(0, LenvalueA + L12, L1 / 2)
                            T3.TranslateMatrix(L10, LenvalueA + L12, L1 / 2 - L9)
                        End If
                        ' L6 is the handwheel height; zero or below means no handwheel is drawn.
                        If L6 > 0 Then
                            MyList.Add(SpareParts_ManifoldHandWheel(doc, ShutOfHandWheelColor, 0.035, L6, T2, CurveResolution))
                        End If
                        ' Each position gets either a flow meter of height L7 or a lockshield cap,
                        ' never both.
                        If Manifold_Has_Flow_Meters = True Then
                            MyList.AddRange(SpareParts_ManifoldFlowMeter(doc, L7, T3, CurveResolution))
                        Else

                            'EDO ΦΤΙΑΧΝΩ ΤΑ CAP

                            MyList.Add(SpareParts_ManifoldLockShieldValveCap(doc, BalancingValveCupColor, 0.035, T3, CurveResolution))
                        End If

                End Select


            Next
            ' With NoOfPorts below 1 the loop does not run and an empty list is returned.
            Return MyList
        End Function
        ''' <summary>
        ''' Places one valve at the start of each header. Which valve depends on the shut-off
        ''' option, and the handle colours depend on which header carries supply. The return valve
        ''' always uses the L10 across and -L9 down offset.
        ''' </summary>
        Private Shared Function AddInletShutOffValve(ByVal doc As vdDocument,
                                                         Port1 As Products.ModelConnection,
                                                         MyColor As System.Drawing.Color,
                                                         SupplyHeaderPosition As ManifoldSupplyHeaderPosition,
                                                        ManifoldShutOffValvesIndex As ManifoldShutOffValve,
                                                         L9 As Double,
                                                         L10 As Double,
                                                         CurveResolution As Integer) As List(Of vdPrimaries.vdFigure)
            Dim MyList As New List(Of vdFigure)
            'HERE WE INSERT THE INLET SHUT OFF VALVES
            Dim SupplyHandWheelColor, ReturnHandWheelColor As System.Drawing.Color
            ' The ball valve builder takes a handle enum, while the thermometer and multi-function
            ' builders take a drawing colour, so both forms are prepared.
            Dim SupplyValveColor, ReturnValveColor As PipeAccessoryTable.ColorOfHandle
            ' Default pairing: supply is red (Crimson) and return is blue.
            SupplyHandWheelColor = System.Drawing.Color.Crimson
            ReturnHandWheelColor = System.Drawing.Color.Blue
            SupplyValveColor = PipeAccessoryTable.ColorOfHandle.Red
            ReturnValveColor = PipeAccessoryTable.ColorOfHandle.Blue
            ' A lower supply header swaps both pairs, so the red handle stays on the supply side.
            If SupplyHeaderPosition = ManifoldSupplyHeaderPosition.Lower Then
                SupplyHandWheelColor = System.Drawing.Color.Blue
                ReturnHandWheelColor = System.Drawing.Color.Crimson
                SupplyValveColor = PipeAccessoryTable.ColorOfHandle.Blue
                ReturnValveColor = PipeAccessoryTable.ColorOfHandle.Red
            End If

            ' Any option not listed here, including the zero member, adds nothing.
            Select Case ManifoldShutOffValvesIndex
                Case Products.ManifoldShutOffValve.Ball_Valves
                    Dim T1_MColor As New VectorDraw.Geometry.Matrix
                    ' The ball valve is built at the origin and then moved back along Y by the
                    ' same 75/1000 that is passed as its first size argument.
                    T1_MColor.TranslateMatrix(0, -75 / 1000, 0)
                    Dim PP1 As List(Of vdPrimaries.vdFigure)
                    PP1 = Products.Sketches.PipeAccessorySketches.SpareParts_BallValve_FemaleFemale_NonSymetricalBody(doc, Port1, SupplyValveColor, PipeAccessoryTable.OperationHandleShape.Aluminium_Butterfly_Handle_Type1, 75 / 1000, 20 / 1000, 23 / 1000, 38 / 1000, 73 / 1000, 39 / 1000, 17 / 1000, 17 / 1000, 0, 39 / 1000, 20 / 1000, 26 / 1000, 0, 0, 0, CurveResolution, MyColor, True, False, False, Nothing)
                    For Each Pipe1 As vdPrimaries.vdFigure In PP1
                        Pipe1.Transformby(T1_MColor)
                        MyList.Add(Pipe1)
                    Next
                    Dim PMatrix2 As New VectorDraw.Geometry.Matrix
                    ' Same Y pull-back as the supply valve, plus the return header's L10 and -L9
                    ' offsets.
                    PMatrix2.TranslateMatrix(L10, -75 / 1000, -L9)
                    Dim PP2 As List(Of vdPrimaries.vdFigure)
                    PP2 = Products.Sketches.PipeAccessorySketches.SpareParts_BallValve_FemaleFemale_NonSymetricalBody(doc, Port1, ReturnValveColor, PipeAccessoryTable.OperationHandleShape.Aluminium_Butterfly_Handle_Type1, 75 / 1000, 20 / 1000, 23 / 1000, 38 / 1000, 73 / 1000, 39 / 1000, 17 / 1000, 17 / 1000, 0, 39 / 1000, 20 / 1000, 26 / 1000, 0, 0, 0, CurveResolution, MyColor, True, False, False, Nothing)
                    For Each MyFigure As vdPrimaries.vdFigure In PP2
                        MyFigure.Transformby(PMatrix2)
                        MyList.Add(MyFigure)
                    Next
                Case Products.ManifoldShutOffValve.Ball_Valves_With_Thermometers

                    Dim T1_MColor2 As New VectorDraw.Geometry.Matrix
                    ' This builder takes the matrix as an argument instead of the figures being
                    ' transformed afterwards. The Y offset here is -116/1000.
                    T1_MColor2.TranslateMatrix(0, -116 / 1000, 0)
                    MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_BallValve_WithThermometer(doc, MyColor, SupplyHandWheelColor, Port1,
                                    126 / 1000, 46 / 1000, 26 / 1000, 53 / 1000, 73 / 1000, 50 / 1000, 15 / 1000,
                                    46 / 1000, 10 / 1000, 0, 0, T1_MColor2, CurveResolution, True))

                    ' The return copy differs only by the L10 and -L9 offsets and the return
                    ' handwheel colour.
                    Dim PMatrix3 As New VectorDraw.Geometry.Matrix
                    PMatrix3.TranslateMatrix(L10, -116 / 1000, -L9)
                    MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_BallValve_WithThermometer(doc, MyColor, ReturnHandWheelColor, Port1,
                                    126 / 1000, 46 / 1000, 26 / 1000, 53 / 1000, 73 / 1000, 50 / 1000, 15 / 1000,
                                    46 / 1000, 10 / 1000, 0, 0, PMatrix3, CurveResolution, True))
                    'Thermometer A6310002
                Case Products.ManifoldShutOffValve.Multi_Function_Valves
                    'Multifunction valve RBG-1542
                    If Port1.DN_ISO_228 = Products.ModelConnection.ISO_228.OneInches_1_to_4 Then
                        ' Ports of size OneInches_1_to_4 get the larger size set and every other
                        ' port gets the smaller one. In both cases the valve sits at Y = 0 with no
                        ' pull-back.
                        Dim T5_MColor1 As New VectorDraw.Geometry.Matrix
                        T5_MColor1.TranslateMatrix(0, (0), 0)
                        MyList.AddRange(SpareParts_ManifoldMultiFunctionValve(doc, MyColor, SupplyHandWheelColor, Port1, 144 / 1000, 50 / 1000, 27 / 1000, 48 / 1000, 64 / 1000, 48 / 1000, (17.5 / 1000), 55 / 1000, 10 / 1000, 75 / 1000, 170 / 1000, T5_MColor1, CurveResolution, True))
                        Dim PMatrix5_ReturnMultiFunction As New VectorDraw.Geometry.Matrix
                        PMatrix5_ReturnMultiFunction.TranslateMatrix(L10, (0), -L9)
                        MyList.AddRange(SpareParts_ManifoldMultiFunctionValve(doc, MyColor, ReturnHandWheelColor, Port1, 144 / 1000, 50 / 1000, 27 / 1000, 48 / 1000, 64 / 1000, 48 / 1000, (17.5 / 1000), 55 / 1000, 10 / 1000, 75 / 1000, 170 / 1000, PMatrix5_ReturnMultiFunction, CurveResolution, True))

                    Else
                        ' The smaller size set is used for every port size other than
                        ' OneInches_1_to_4.
                        Dim T5_MColor1 As New VectorDraw.Geometry.Matrix
                        T5_MColor1.TranslateMatrix(0, (0), 0)
                        MyList.AddRange(SpareParts_ManifoldMultiFunctionValve(doc, MyColor, SupplyHandWheelColor, Port1, 135 / 1000, 46 / 1000, 23 / 1000, 39 / 1000, 58 / 1000, 39 / 1000, (17 / 1000), 48 / 1000, 10 / 1000, 71 / 1000, 164 / 1000, T5_MColor1, CurveResolution, True))
                        Dim PMatrix5_ReturnMultiFunction As New VectorDraw.Geometry.Matrix
                        PMatrix5_ReturnMultiFunction.TranslateMatrix(L10, 0, -L9)
                        MyList.AddRange(SpareParts_ManifoldMultiFunctionValve(doc, MyColor, ReturnHandWheelColor, Port1, 135 / 1000, 46 / 1000, 23 / 1000, 39 / 1000, 58 / 1000, 39 / 1000, (17 / 1000), 48 / 1000, 10 / 1000, 71 / 1000, 164 / 1000, PMatrix5_ReturnMultiFunction, CurveResolution, True))
                    End If
            End Select
            ' Returns the two valves, or an empty list when no shut-off option applies.
            Return MyList
        End Function
        ''' <summary>
        ''' Adds air-vent, drain-cock and optional thermometer parts to both headers. They go either
        ''' on an end piece beyond the header end (at L0 + TB) or directly on the header body at L0
        ''' - L4. The supply copy sits at x = 0 and the return copy carries L10 and -L9, as
        ''' elsewhere.
        ''' </summary>
        Private Shared Function AddAirVentValvesPlusDrainCockPlusThermometer(ByVal doc As vdDocument,
                                                         Port1 As Products.ModelConnection,
                                                         MyColor As System.Drawing.Color,
                                                        ManifoldAirVentValvesIndex As ManifoldAirVentValve,
                                                         L0 As Double,
                                                         L1 As Double,
                                                         L4 As Double,
                                                         L9 As Double,
                                                         L10 As Double,
                                                         CurveResolution As Integer) As List(Of vdPrimaries.vdFigure)
            Dim MyList As New List(Of vdFigure)
            Select Case ManifoldAirVentValvesIndex
                ' The four end-piece options share one branch. Inside it, the
                ' automatic-versus-manual vent and the thermometer are chosen by further tests.
                Case Products.ManifoldAirVentValve.Automatic_AirVentValve_On_End_Piece, Products.ManifoldAirVentValve.Manual_AirVentValve_On_End_Piece, Products.ManifoldAirVentValve.Manual_Drain_Cock_Plus_Thermometer_On_End_Piece, Products.ManifoldAirVentValve.Manual_Air_VentValve_Plus_Drain_Cock_Plus_Thermometer_On_End_Piece
                    ' The two end-piece connections differ only in their fifth constructor
                    ' argument.
                    Dim ManifoldEndPieceModelConnection1 As New Products.ModelConnection(ModelConnection.Sides.Bottom, 50, 25, 5, 5, ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Male)
                    Dim ManifoldEndPieceModelConnection2 As New Products.ModelConnection(ModelConnection.Sides.Bottom, 50, 25, 5, 4, ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Male)

                    ' Length added past the header end by the end piece. The vent, drain and
                    ' thermometer all start at L0 + TB.
                    Dim TB As Double = 25 / 1000

                    ' Spacing of the vent and drain across the end piece. It is set per port size
                    ' below, and each branch passes the same value again as the size argument that
                    ' follows it: 30/1000, 40/1000 or 50/1000.
                    Dim CMB As Double = 0.03
                    Dim T5 As New VectorDraw.Geometry.Matrix
                    'ΤΕΛΙΚΟ ΚΟΜΜΑΤΙ ΑΝΩΤΕΡΗ ΣΤΙΓΜΗ 
                    Dim T6 As New VectorDraw.Geometry.Matrix


                    ' End pieces sit right at the header end, L0 along Y, on the supply and the
                    ' return headers.
                    T5.TranslateMatrix(0, L0, 0)
                    T6.TranslateMatrix(L10, L0, -L9)
                    ' Three_to_4 ports use 0.03, OneInches ports use 0.04, and all others use
                    ' 0.05.
                    If Port1.DN_ISO_228 = Products.ModelConnection.ISO_228.Three_to_4 Then
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_ManifoldEndPiece(doc, Port1, ManifoldEndPieceModelConnection1, ManifoldEndPieceModelConnection2, TB, CMB, 30 / 1000, 10 / 1000, T5, CurveResolution, MyColor, True))
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_ManifoldEndPiece(doc, Port1, ManifoldEndPieceModelConnection1, ManifoldEndPieceModelConnection2, TB, CMB, 30 / 1000, 10 / 1000, T6, CurveResolution, MyColor, True))
                    ElseIf Port1.DN_ISO_228 = Products.ModelConnection.ISO_228.OneInches Then
                        CMB = 0.04
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_ManifoldEndPiece(doc, Port1, ManifoldEndPieceModelConnection1, ManifoldEndPieceModelConnection2, TB, CMB, 40 / 1000, 10 / 1000, T5, CurveResolution, MyColor, True))
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_ManifoldEndPiece(doc, Port1, ManifoldEndPieceModelConnection1, ManifoldEndPieceModelConnection2, TB, CMB, 40 / 1000, 10 / 1000, T6, CurveResolution, MyColor, True))
                    Else
                        CMB = 0.05
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_ManifoldEndPiece(doc, Port1, ManifoldEndPieceModelConnection1, ManifoldEndPieceModelConnection2, TB, CMB, 50 / 1000, 10 / 1000, T5, CurveResolution, MyColor, True))
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_ManifoldEndPiece(doc, Port1, ManifoldEndPieceModelConnection1, ManifoldEndPieceModelConnection2, TB, CMB, 50 / 1000, 10 / 1000, T6, CurveResolution, MyColor, True))
                    End If

                    Dim T8 As New VectorDraw.Geometry.Matrix
                    ' The vent goes +CMB/2 off the axis and the drain goes -CMB/2 off it. Example:
                    ' a OneInches port with L0 = 0.4 puts the vent at y = 0.425, z = 0.02 and the
                    ' drain at z = -0.02.
                    T8.TranslateMatrix(0, L0 + TB, CMB / 2)
                    Dim T9 As New VectorDraw.Geometry.Matrix
                    T9.TranslateMatrix(L10, L0 + TB, CMB / 2 - L9)
                    '==============================================================================
                    'AIR VENT VALVE
                    Dim ManifoldEndPieceModelConnection3 As New Products.ModelConnection(ModelConnection.Sides.Bottom, 50, 25, 5, 5, ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Male)
                    ' Only the automatic end-piece option gets the automatic vent. The other three
                    ' end-piece options all get the manual one.
                    If ManifoldAirVentValvesIndex = Products.ManifoldAirVentValve.Automatic_AirVentValve_On_End_Piece Then
                        'V_55_47_40_21_5_12
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveAutomatic(doc, ManifoldEndPieceModelConnection3, 55 / 1000, 47 / 1000, 40 / 1000, 21 / 1000, 5 / 1000, 12 / 1000, T8, CurveResolution, MyColor, True))
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveAutomatic(doc, ManifoldEndPieceModelConnection3, 55 / 1000, 47 / 1000, 40 / 1000, 21 / 1000, 5 / 1000, 12 / 1000, T9, CurveResolution, MyColor, True))
                    Else
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveManual(doc, ManifoldEndPieceModelConnection3, 35 / 1000, 15 / 1000, 8 / 1000, 17 / 1000, 5 / 1000, T8, CurveResolution, MyColor, True))
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveManual(doc, ManifoldEndPieceModelConnection3, 35 / 1000, 15 / 1000, 8 / 1000, 17 / 1000, 5 / 1000, T9, CurveResolution, MyColor, True))
                    End If
                    '============================================================================
                    'ΣΦΑΙΡΙΚΗ ΒΑΛΒΟΛΑ ΑΠΟΣΤΡΑΞΗΣ
                    Dim T10 As New VectorDraw.Geometry.Matrix
                    ' Every end-piece option gets a drain cock on both headers.
                    T10.TranslateMatrix(0, L0 + TB, -CMB / 2)
                    MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_DrainCockValve(doc, ManifoldEndPieceModelConnection3, 95 / 1000, 30 / 1000, 15 / 1000, 40 / 1000, 0, 25 / 1000, 10 / 1000, 8 / 1000, 14 / 1000, 25 / 1000, T10, CurveResolution, MyColor, True))
                    Dim T11 As New VectorDraw.Geometry.Matrix
                    T11.TranslateMatrix(L10, L0 + TB, -CMB / 2 - L9)
                    MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_DrainCockValve(doc, ManifoldEndPieceModelConnection3, 95 / 1000, 30 / 1000, 15 / 1000, 40 / 1000, 0, 25 / 1000, 10 / 1000, 8 / 1000, 14 / 1000, 25 / 1000, T11, CurveResolution, MyColor, True))


                    ' A thermometer is added only for the two options whose names include it.
                    Select Case ManifoldAirVentValvesIndex
                        Case Products.ManifoldAirVentValve.Manual_Drain_Cock_Plus_Thermometer_On_End_Piece, Products.ManifoldAirVentValve.Manual_Air_VentValve_Plus_Drain_Cock_Plus_Thermometer_On_End_Piece

                            Dim L01 As Double = L1 / 2

                            Dim T8temp As New VectorDraw.Geometry.Matrix
                            ' Turns the gauge about Z and then Y by 90° each before moving it to
                            ' the end of the end piece. It sits on the axis, between the vent and
                            ' the drain.
                            T8temp.RotateZMatrix(Math.PI / 2)
                            T8temp.RotateYMatrix(Math.PI / 2)
                            T8temp.TranslateMatrix(0, L0 + TB, 0)

                            '-----

                            Dim T9temp As New VectorDraw.Geometry.Matrix
                            T9temp.RotateZMatrix(Math.PI / 2)
                            T9temp.RotateYMatrix(Math.PI / 2)
                            T9temp.TranslateMatrix(L10, L0 + TB, -L9)

                            ' L01 (half of L1) is passed as the last size argument to both gauges.
                            MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_Gauge_With_Stem(doc, 40 / 1000, 2 / 100, 20 / 1000, L01, CurveResolution, T8temp, "C"))
                            MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_Gauge_With_Stem(doc, 40 / 1000, 2 / 100, 20 / 1000, L01, CurveResolution, T9temp, "C"))

                    End Select

                ' Header-mounted options place the vent and drain on the header body itself, L4
                ' short of its end, instead of on an added end piece.
                Case Products.ManifoldAirVentValve.Automatic_AirVent_Valve_On_Header, Products.ManifoldAirVentValve.Manual_AirVent_Valve_On_Header
                    Dim T8 As New VectorDraw.Geometry.Matrix
                    ' +L1/2 puts the vent on one face of the header, and -L1/2 in T10 and T11 puts
                    ' the drain on the opposite face.
                    T8.TranslateMatrix(0, L0 - L4, L1 / 2)
                    'ΤΕΛΙΚΟ ΚΟΜΜΑΤΙ ΑΝΩΤΕΡΗ ΣΤΙΓΜΗ

                    Dim T9 As New VectorDraw.Geometry.Matrix
                    T9.TranslateMatrix(L10, L0 - L4, L1 / 2 - L9)
                    Dim ManifoldEndPieceModelConnection1 As New Products.ModelConnection(ModelConnection.Sides.Bottom, 50, 25, 5, 5, ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Male)


                    If ManifoldAirVentValvesIndex = Products.ManifoldAirVentValve.Automatic_AirVent_Valve_On_Header Then
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveAutomatic(doc, ManifoldEndPieceModelConnection1, 55 / 1000, 47 / 1000, 40 / 1000, 21 / 1000, 5 / 1000, 12 / 1000, T8, CurveResolution, MyColor, True))
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveAutomatic(doc, ManifoldEndPieceModelConnection1, 55 / 1000, 47 / 1000, 40 / 1000, 21 / 1000, 5 / 1000, 12 / 1000, T9, CurveResolution, MyColor, True))
                    Else
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveManual(doc, ManifoldEndPieceModelConnection1, 35 / 1000, 15 / 1000, 8 / 1000, 17 / 1000, 5 / 1000, T8, CurveResolution, MyColor, True))
                        MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveManual(doc, ManifoldEndPieceModelConnection1, 35 / 1000, 15 / 1000, 8 / 1000, 17 / 1000, 5 / 1000, T9, CurveResolution, MyColor, True))
                    End If
                    '============================================================================
                    'ΣΦΑΙΡΙΚΗ ΒΑΛΒΟΛΑ ΑΠΟΣΤΡΑΞΗΣ
                    Dim T10 As New VectorDraw.Geometry.Matrix
                    ' Both header-mounted options also add a drain cock on each header.
                    T10.TranslateMatrix(0, L0 - L4, -L1 / 2)
                    MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_DrainCockValve(doc, ManifoldEndPieceModelConnection1, 95 / 1000, 30 / 1000, 15 / 1000, 40 / 1000, 0, 25 / 1000, 10 / 1000, 8 / 1000, 14 / 1000, 25 / 1000, T10, CurveResolution, MyColor, True))
                    Dim T11 As New VectorDraw.Geometry.Matrix
                    T11.TranslateMatrix(L10, L0 - L4, -L1 / 2 - L9)
                    MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_DrainCockValve(doc, ManifoldEndPieceModelConnection1, 95 / 1000, 30 / 1000, 15 / 1000, 40 / 1000, 0, 25 / 1000, 10 / 1000, 8 / 1000, 14 / 1000, 25 / 1000, T11, CurveResolution, MyColor, True))
                    '============================================================================
            End Select
            ' Options outside both groups, including the zero member, return an empty list.
            Return MyList
        End Function

        ''' <summary>
        ''' Builds a square-section header: a threaded ring at each end and a square bar extruded
        ''' between them, all along Z and then moved by PMatrix.
        ''' </summary>
        Private Shared Function SpareParts_ApartmentManifoldHeaderSquare(ByVal doc As vdDocument,
                                                                         MyColor As System.Drawing.Color,
                                                      Port1 As ModelConnection,
                                                      L0 As Double, L1 As Double, L2 As Double,
                                                      PMatrix As VectorDraw.Geometry.Matrix,
                                                         CurveResolution As Integer,
                                                                         lAssemblyView As Boolean) As List(Of vdFigure)
            Dim MyList As New List(Of vdFigure)

            ' Without a section size (L1) or thread size (L2) no header can be built.
            If L1 = 0 Or L2 = 0 Then Return MyList

            Dim R1 As Double = 0
            ' R1 is passed in at 0 and then used as the thread argument when thread points are
            ' inserted. D1 is the diameter returned for the port.
            Dim D1 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, R1, 0, 0, 0, 0)

            ' Fixed ring length at each end. The bar fills the rest of L0.
            Dim L01 As Double = 0.008
            Dim P1 As Geometry.Point = New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2 As Geometry.Point = P1.PolarUp(L01)
            Dim P3 As Geometry.Point = P2.PolarLeft((L2 - D1) / 2)
            Dim P4 As Geometry.Point = P1.PolarLeft((L2 - D1) / 2)
            Dim L03 As New Geometry.Polyline

            ' Assembly view uses a plain rectangle for the ring profile. Otherwise thread points
            ' are inserted along P1 to P2 before the closing corners.
            If lAssemblyView Then
                L03 = New Geometry.Polyline(True, P1, P2, P3, P4)
            Else
                For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P2, R1)
                    L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                Next
                L03.Vertexes.Add(New Geometry.Vertex(P3, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P4, 0))
                L03.IsClosed = True
            End If

            ' The first ring is revolved at the origin with no matrix.
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, L03, D1 / 2, CurveResolution, MyColor, Nothing))

            Dim VX01 As New VectorDraw.Geometry.Matrix
            ' The second ring starts at L0 - L01, so it ends exactly at L0.
            VX01.TranslateMatrix(0, 0, L0 - L01)
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, L03, D1 / 2, CurveResolution, MyColor, VX01))

            ' Square of side L1 centred on the axis.
            P1 = New Geometry.Point(-L1 / 2, -L1 / 2, 0, -1, -1)
            P2 = P1.PolarRight(L1)
            P3 = P2.PolarUp(L1)
            P4 = P3.PolarLeft(L1)

            Dim VX02 As New VectorDraw.Geometry.Matrix
            VX02.TranslateMatrix(0, 0, L01)
            ' Extruded for L0 - 2*L01, starting at L01. Example: L0 = 0.3 fills z = 0.008 to
            ' 0.292, meeting both rings.
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Geometry.Polyline(P1, P2, P3, P4), L0 - 2 * L01, True, MyColor, VX02))

            ' All three parts get the same placement, so they stay aligned.
            MyList.ForEach(Sub(f) f.Transformby(PMatrix))

            Return MyList
        End Function

        ''' <summary>
        ''' Builds a round header body revolved over its full length L0, threaded at both ends
        ''' unless in assembly view, with two flat bars along its sides.
        ''' </summary>
        Private Shared Function SpareParts_ApartmentManifoldHeaderRoundWithFlats(ByVal doc As vdDocument,
                                                                         MyColor As System.Drawing.Color,
                                                      Port1 As ModelConnection,
                                                      L0 As Double, L1 As Double, L2 As Double,
                                                      PMatrix As VectorDraw.Geometry.Matrix,
                                                         CurveResolution As Integer,
                                                                        lAssemblyView As Boolean) As List(Of vdFigure)
            Dim MyList As New List(Of vdFigure)

            If L1 = 0 Or L2 = 0 Then Return MyList

            Dim R1 As Double = 0
            Dim D1 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, R1, 0, 0, 0, 0)

            ' Thread zone length at each end in the detailed profile.
            Dim L01 As Double = 0.010

            Dim P1 As Geometry.Point = New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2 As Geometry.Point
            Dim P3 As Geometry.Point
            Dim P4 As Geometry.Point
            Dim P5 As Geometry.Point
            Dim P6 As Geometry.Point

            Dim L03 As New Geometry.Polyline

            ' Assembly view gives a plain rectangle of height L0, with no thread points.
            If lAssemblyView Then
                P5 = P1.PolarUp(L0)
                P6 = P5.PolarLeft((L2 - D1) / 2)
                P2 = P1.PolarLeft((L2 - D1) / 2)
                L03 = New Geometry.Polyline(True, P1, P5, P6, P2)
            Else
                ' Detailed profile: thread over the first L01, plain middle of L0 - 2*L01, thread
                ' over the last L01, for a total of L0.
                P2 = P1.PolarUp(L01)
                P3 = P2.PolarUp(L0 - 2 * L01)
                P4 = P3.PolarUp(L01)
                P5 = P4.PolarLeft((L2 - D1) / 2)
                P6 = P1.PolarLeft((L2 - D1) / 2)

                For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P2, R1)
                    L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                Next
                For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P3, P4, R1)
                    L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                Next
                L03.Vertexes.Add(New Geometry.Vertex(P5, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P6, 0))
                L03.IsClosed = True
            End If

            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, L03, D1 / 2, CurveResolution, MyColor, Nothing))

            ' Each flat is L1/2 wide and (L1 - D1)/2 thick. Example: L1 = 0.04 and D1 = 0.03 give
            ' 0.02 by 0.005.
            Dim L02 As Double = (L1 - D1) / 2
            Dim L04 As Double = L1 / 2

            ' The first flat spans y from -L1/2 to -L1/2 + L02 and is centred on x = 0.
            P1 = New Geometry.Point(-L04 / 2, -L1 / 2, 0, -1, -1)
            P2 = P1.PolarRight(L04)
            P3 = P2.Polar(Math.PI / 2, L02)
            P4 = P3.Polar(Math.PI, L04)

            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Geometry.Polyline(P1, P2, P3, P4), L0, True, MyColor, Nothing))

            ' The second flat mirrors the first at the top edge, from L1/2 - L02 to L1/2.
            P1 = New Geometry.Point(-L04 / 2, L1 / 2 - L02, 0, -1, -1)
            P2 = P1.Polar(0, L04)
            P3 = P2.Polar(Math.PI / 2, L02)
            P4 = P3.Polar(Math.PI, L04)

            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Geometry.Polyline(P1, P2, P3, P4), L0, True, MyColor, Nothing))

            ' The body and both flats are placed together.
            MyList.ForEach(Sub(f) f.Transformby(PMatrix))

            Return MyList
        End Function

        ''' <summary>
        ''' Builds a custom header by revolving one profile. The primary port position decides which
        ''' ends are threaded and which get a stepped collar of length L7.
        ''' </summary>
        Private Shared Function SpareParts_CustomManifoldHeader(ByVal doc As vdDocument,
                                                                MyColor As System.Drawing.Color,
                                                                PrimaryPortPosition As CustomManifoldPrimaryPortPosition,
                                                                Port1 As ModelConnection,
                                                                L0 As Double,
                                                                L1 As Double,
                                                                L2 As Double,
                                                                L7 As Double,
                                                                PMatrix As VectorDraw.Geometry.Matrix,
                                                                CurveResolution As Integer,
                                                                lAssemblyView As Boolean) As List(Of vdFigure)
            Dim MyList As New List(Of vdFigure)

            ' Only a missing thread size stops the build; zero L1 or L7 still draws a profile.
            If L2 = 0 Then Return MyList

            Dim R1 As Double = 0
            Dim Z1 As Double = 0
            Dim D1 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, R1, Z1, 0, 0, 0)

            ' The thread zone is five times R1.
            Dim LG As Double = 5 * R1
            Dim IDT As Double = D1 - 2 * Z1
            Dim L01 As Double = 0.002
            ' L02 is what GetPolyfaceFromRevolution receives after the profile. It stays 0.001 for
            ' every case except BothSides, which resets it to D1/2.
            Dim L02 As Double = 0.001

            Dim P1 As Geometry.Point = New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2 As Geometry.Point
            Dim P3 As Geometry.Point
            Dim P4 As Geometry.Point
            Dim P5 As Geometry.Point
            Dim P6 As Geometry.Point
            Dim P7 As Geometry.Point
            Dim P8 As Geometry.Point
            Dim P9 As Geometry.Point
            Dim P10 As Geometry.Point
            Dim L03 As New Geometry.Polyline

            Select Case PrimaryPortPosition
                ' Both ends are threaded over LG, the outer wall at (L2 - D1)/2 spans the full L0,
                ' and the profile is closed.
                Case CustomManifoldPrimaryPortPosition.HeaderBothSides
                    P2 = P1.Polar(Math.PI / 2, LG)
                    P10 = P1.Polar(Math.PI, (L2 - D1) / 2)
                    P9 = P10.Polar(Math.PI / 2, L0)
                    P5 = P1.Polar(Math.PI / 2, L0)
                    P6 = P5.Polar(-Math.PI / 2, LG)
                    For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P2, R1)
                        L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                    Next
                    For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P6, P5, R1)
                        L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                    Next
                    L03.Vertexes.Add(New Geometry.Vertex(P9, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P10, 0))
                    L03.IsClosed = True
                    ' Only this case passes the half thread diameter to the revolution.
                    L02 = D1 / 2

                ' Thread at the start only. The far end steps out by L1/2, then runs L7 back, then
                ' steps in (L1 - L2)/2.
                Case CustomManifoldPrimaryPortPosition.HeaderLeftSide
                    P5 = P1.Polar(Math.PI / 2, L0)
                    P6 = P5.Polar(Math.PI, L1 / 2)
                    P7 = P6.Polar(-Math.PI / 2, L7)
                    P8 = P7.Polar(0, (L1 - L2) / 2)

                    P4 = P1.Polar(Math.PI, D1 / 2)
                    P2 = P4.Polar(Math.PI / 2, LG)
                    P10 = P1.Polar(Math.PI, L2 / 2)

                    For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P2, P4, R1)
                        L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                    Next
                    L03.Vertexes.Add(New Geometry.Vertex(P10, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P8, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P7, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P6, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P5, 0))

                ' Mirror of the left-side case: the collar is at the start and the thread at the
                ' far end.
                Case CustomManifoldPrimaryPortPosition.HeaderRightSide
                    P2 = P1.Polar(Math.PI, L1 / 2)
                    P4 = P2.Polar(Math.PI / 2, L7)
                    P3 = P4.Polar(0, (L1 - L2) / 2)
                    P5 = P1.Polar(Math.PI / 2, L0)
                    P7 = P5.Polar(Math.PI, D1 / 2)
                    P6 = P7.Polar(-Math.PI / 2, LG)
                    P10 = P5.Polar(Math.PI, L2 / 2)

                    L03.Vertexes.Add(New Geometry.Vertex(P1, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P2, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P4, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P3, 0))
                    L03.Vertexes.Add(New Geometry.Vertex(P10, 0))

                    For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P7, P6, R1)
                        L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                    Next

                ' No threads: a collar at each end, joined into a closed profile.
                Case CustomManifoldPrimaryPortPosition.HeaderMiddleAlong
                    P2 = P1.Polar(Math.PI, L1 / 2)
                    P4 = P2.Polar(Math.PI / 2, L7)
                    P3 = P4.Polar(0, (L1 - L2) / 2)
                    P5 = P1.Polar(Math.PI / 2, L0)
                    P6 = P5.Polar(Math.PI, L1 / 2)
                    P7 = P6.Polar(-Math.PI / 2, L7)
                    P8 = P7.Polar(0, (L1 - L2) / 2)

                    L03 = New Geometry.Polyline(True, P1, P2, P4, P3, P8, P7, P6, P5)

            End Select

            ' One revolved solid holds the whole header.
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, L03, L02, CurveResolution, MyColor, Nothing))

            MyList.ForEach(Sub(f) f.Transformby(PMatrix))


            Return MyList
        End Function
        ''' <summary>
        ''' Builds a sanitary header: a revolved body threaded at both ends, with hexagon nuts at
        ''' the far end and at extra positions that depend on the port count.
        ''' </summary>
        Private Shared Function SpareParts_SanitaryManifoldHeader(ByVal doc As vdDocument,
                                                                MyColor As System.Drawing.Color,
                                                                Port1 As ModelConnection,
                                                                NoOfPorts As Integer,
                                                                L0 As Double,
                                                                L1 As Double,
                                                                L2 As Double,
                                                                L3 As Double,
                                                                PMatrix As VectorDraw.Geometry.Matrix,
                                                                CurveResolution As Integer,
                                                                lAssemblyView As Boolean) As List(Of vdFigure)
            Dim MyList As New List(Of vdFigure)

            If L1 = 0 Or L2 = 0 Then Return MyList

            Dim R1 As Double = 0
            Dim Z1 As Double = 0
            Dim D1 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, R1, Z1, 0, 0, 0)

            ' R2 is half the thread size L2. It is used both as the nut height and as the inset of
            ' each nut from its position.
            Dim R2 As Double = L2 / 2
            Dim LG As Double = 5 * R1
            Dim P1 As Geometry.Point = New Geometry.Point(0, 0, 0, -1, -1)
            Dim L01 As New Geometry.Polyline
            Dim P2 As Geometry.Point
            Dim P3 As Geometry.Point
            Dim P4 As Geometry.Point
            Dim P5 As Geometry.Point
            Dim P6 As Geometry.Point
            Dim P7 As Geometry.Point
            Dim P8 As Geometry.Point

            'Τον κορμό τον σκαρώνω. γύρω -γύρω
            P2 = P1.PolarUp(LG)
            ' The thread zone LG (five times R1) is taken at each end, and the plain middle spans
            ' L0 - 2*LG.
            P3 = P2.PolarRight(Z1)
            P4 = P2.PolarLeft((L2 - D1) / 2)
            P5 = P2.PolarUp(L0 - 2 * LG)
            P6 = P5.PolarUp(LG)
            P7 = P6.PolarLeft((L2 - D1) / 2)
            P8 = P1.PolarRight(Z1)

            ' The outline runs up the inner thread, out along the outer wall, back down the second
            ' thread, and closes at the Z1 offset.
            For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P2, R1)
                L01.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
            Next
            L01.Vertexes.Add(New Geometry.Vertex(P4, 0))
            L01.Vertexes.Add(New Geometry.Vertex(P7, 0))
            L01.Vertexes.Add(New Geometry.Vertex(P6, 0))
            For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P6, P5, R1)
                L01.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
            Next
            L01.Vertexes.Add(New Geometry.Vertex(P3, 0))
            L01.Vertexes.Add(New Geometry.Vertex(P8, 0))
            L01.IsClosed = True
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, L01, D1 / 2, CurveResolution, MyColor, Nothing))


            'Τώρα βάζω τα πολύγωνα των ασπετών.
            'Για κάθεενα δημιουργώ από ένα μεμονωμένο πολύγωνο και το περνάω πάνω στο σημείο

            'Πρώτο μεμονωμενο πολυγωνο
            Dim VX01 As New VectorDraw.Geometry.Matrix
            ' The first nut is L0 - R2 up the body, next to the far end.
            VX01.TranslateMatrix(0, 0, L0 - R2)
            MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L2, R2, CurveResolution, MyColor, VX01, False, False))


            ' Extra nuts sit whole multiples of L3 back from the end. Counts 1 to 4 and above 12
            ' get only the end nut. Example: 10 ports, L0 = 0.6, L3 = 0.05, L2 = 0.04 give nuts at
            ' 0.58, 0.38 and 0.18.
            Select Case NoOfPorts
                Case 5
                    Dim VX02 As New VectorDraw.Geometry.Matrix
                    VX02.TranslateMatrix(0, 0, L0 - 3 * L3 - R2)
                    MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L2, R2, CurveResolution, MyColor, VX02, False, False))

                Case 6, 7, 8
                    Dim VX02 As New VectorDraw.Geometry.Matrix
                    VX02.TranslateMatrix(0, 0, L0 - 4 * L3 - R2)
                    MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L2, R2, CurveResolution, MyColor, VX02, False, False))

                Case 9
                    Dim VX02 As New VectorDraw.Geometry.Matrix
                    VX02.TranslateMatrix(0, 0, L0 - 4 * L3 - R2)
                    MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L2, R2, CurveResolution, MyColor, VX02, False, False))
                    Dim VX03 As New VectorDraw.Geometry.Matrix
                    VX03.TranslateMatrix(0, 0, L0 - 7 * L3 - R2)
                    MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L2, R2, CurveResolution, MyColor, VX03, False, False))
                ' Counts 10 to 12 share the same positions, at 4 and 8 pitches back.
                Case 10, 11, 12
                    Dim VX02 As New VectorDraw.Geometry.Matrix
                    VX02.TranslateMatrix(0, 0, L0 - 4 * L3 - R2)
                    MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L2, R2, CurveResolution, MyColor, VX02, False, False))
                    Dim VX03 As New VectorDraw.Geometry.Matrix
                    VX03.TranslateMatrix(0, 0, L0 - 8 * L3 - R2)
                    MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L2, R2, CurveResolution, MyColor, VX03, False, False))
            End Select

            MyList.ForEach(Sub(f) f.Transformby(PMatrix))

            Return MyList
        End Function
        ''' <summary>
        ''' Builds a flow meter of total height L7: a red tapered base, a white tube, and black
        ''' scale marks when the resolution is fine enough.
        ''' </summary>
        Private Shared Function SpareParts_ManifoldFlowMeter(ByVal doc As vdDocument, ByVal L7 As Double, PMatrix As VectorDraw.Geometry.Matrix,
                                                         ByVal CurveResolution As Integer) As List(Of vdFigure)

            Dim MyList As New List(Of vdFigure)

            ' The base is a CurveResolution-sided polygon of radius 17.5/1000, repeated at L7/9
            ' and narrowed to 12.5/1000 at L7/3.
            Dim MyPolyline1 As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0, 0, -1, -1), CurveResolution, 17.5 / 1000)
            Dim MyPolyline2 As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0, 0, -1, -1), CurveResolution, 17.5 / 1000)
            MyPolyline2.AddZ(L7 / 9)
            Dim MyPolyline3 As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0, 0, -1, -1), CurveResolution, 12.5 / 1000)
            MyPolyline3.AddZ(L7 / 3)
            MyList.AddRange(Drawings.CommonSketches.GetFacesFromConnectingPolylines(doc, MyPolyline1, MyPolyline2, MyPolyline3, System.Drawing.Color.Red))
            Dim MyPolyline4 As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0, 0, -1, -1), CurveResolution, 7.5 / 1000)
            Dim VX05 As New VectorDraw.Geometry.Matrix
            VX05.TranslateMatrix(0, 0, (L7 / 3))
            ' The tube starts at L7/3 and extends 2*L7/3, so it ends at L7.
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, MyPolyline4, 2 * L7 / 3, True, System.Drawing.Color.AntiqueWhite, VX05))
            ' Below 12 segments the marks are skipped.
            If CurveResolution >= 12 Then
                Dim L01 As Double = 0.001
                Dim R1 = 7.5 / 1000 - L01
                Dim R2 = 7.5 / 1000 + L01
                ' Each mark is a five-point arc spanning ±π/10 (±18°) around the tube radius, 1 mm
                ' inside and outside it.
                Dim P1 As New Geometry.Point(R1 * Math.Cos(Math.PI / 10), R1 * Math.Sin(Math.PI / 10), 0, -1, -1)
                Dim P2 As New Geometry.Point(R2 * Math.Cos(Math.PI / 10), R2 * Math.Sin(Math.PI / 10), 0, -1, -1)
                Dim P3 As New Geometry.Point(R2, 0, 0, -1, -1)
                Dim P4 As New Geometry.Point(R2 * Math.Cos(Math.PI / 10), -R2 * Math.Sin(Math.PI / 10), 0, -1, -1)
                Dim P5 As New Geometry.Point(R1 * Math.Cos(Math.PI / 10), -R1 * Math.Sin(Math.PI / 10), 0, -1, -1)

                ' Five marks at L7/3 + k*L7/9 for k = 1..5. Example: L7 = 0.09 gives 0.04, 0.05,
                ' 0.06, 0.07 and 0.08.
                For counter1 As Integer = 0 To 4
                    Dim VX04 As New VectorDraw.Geometry.Matrix
                    VX04.TranslateMatrix(0, 0, (L7 / 3 + (counter1 + 1) * L7 / 9))
                    MyList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Geometry.Polyline(False, P1, P2, P3, P4, P5), L01, True, System.Drawing.Color.Black, VX04))
                Next
            End If
            ' The whole meter is moved by PMatrix as one unit.
            MyList.ForEach(Sub(f) f.Transformby(PMatrix))
            Return MyList
        End Function

        ''' <summary>
        ''' A handwheel is a polygon of Diam/2 radius with CurveResolution sides, extruded Height
        ''' and placed by PMatrix inside the extrusion call.
        ''' </summary>
        Public Shared Function SpareParts_ManifoldHandWheel(ByVal doc As vdDocument, ByVal MyColor As System.Drawing.Color, ByVal Diam As Double, ByVal Height As Double, PMatrix As VectorDraw.Geometry.Matrix, ByVal CurveResolution As Integer) As vdFigures.vdPolyface
            Dim MyPolyline1 As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0, 0, -1, -1), CurveResolution, Diam / 2)
            Return Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, MyPolyline1, Height, True, MyColor, PMatrix)
        End Function

        ''' <summary>
        ''' Builds a cap by revolving a profile: a flat base of radius Diam/2 and a three-segment
        ''' quarter arc back to the axis.
        ''' </summary>
        Public Shared Function SpareParts_ManifoldLockShieldValveCap(ByVal doc As vdDocument, ByVal MyColor As System.Drawing.Color, ByVal Diam As Double, PMatrix As VectorDraw.Geometry.Matrix, ByVal CurveResolution As Integer) As vdFigures.vdPolyface
            Dim MyList2 As New List(Of vdFigure)

            Dim P1 As New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2 As Geometry.Point
            Dim P3 As Geometry.Point
            Dim P4 As Geometry.Point
            Dim P5 As Geometry.Point
            P2 = P1.PolarLeft(Diam / 2)
            ' Points at 150°, 120° and 90° on the Diam/2 circle approximate the rounded top.
            P3 = P1.Polar(150 / 180 * Math.PI, Diam / 2)
            P4 = P1.Polar(120 / 180 * Math.PI, Diam / 2)
            P5 = P1.Polar(90 / 180 * Math.PI, Diam / 2)
            Dim Poly1 As New Geometry.Polyline(False, P1, P2, P3, P4, P5)
            Dim tempPS1 As vdPolyface
            ' Unlike the other builders, this one applies PMatrix to a single polyface instead of
            ' a list.
            tempPS1 = Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, Poly1, 0.0001, CurveResolution, MyColor, Nothing)
            tempPS1.Transformby(PMatrix)
            Return tempPS1

        End Function

        ''' <summary>
        ''' Builds an apartment outlet: a revolved tube of length L5 ending at z = 0, a short
        ''' hexagon at that end, and in assembly view a second hexagon at the far end.
        ''' </summary>
        Public Shared Function SpareParts_ApartmentManifoldOutputPort(ByVal doc As vdDocument, MyColor As System.Drawing.Color,
                                                                      Port2 As Products.ModelConnection,
                                                                      L5 As Double,
                                                                      PMatrix As VectorDraw.Geometry.Matrix,
                                                                      ByVal CurveResolution As Integer,
                                                                      lAssemblyView As Boolean) As List(Of vdFigure)

            Dim MyList As New List(Of vdFigure)

            Dim T1 As Double = 0
            Dim Z1 As Double = 0
            Dim D2 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, T1, Z1, 0, 0, 0)

            ' ID2 is the inner diameter: the thread diameter minus twice the Z1 wall.
            Dim ID2 As Double = D2 - 2 * Z1
            Dim L02 As Double = 0.002
            Dim PL1 As New Geometry.Polyline

            Dim L03 As Double = 0.005
            Dim L04 As Double = 0.015

            Dim P1 As New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2 As Geometry.Point
            Dim P3 As Geometry.Point
            Dim P4 As Geometry.Point
            Dim P5 As Geometry.Point
            Dim P6 As Geometry.Point

            ' Polar with -π and with π point the same way, so the two branches share the same
            ' outline. Assembly view just skips the thread points.
            If lAssemblyView Then
                P2 = P1.Polar(Math.PI / 2, L5)
                P3 = P2.Polar(-Math.PI, (D2 - ID2) / 2 - L02)
                P6 = P1.Polar(-Math.PI, (D2 - ID2) / 2)
                P5 = P6.Polar(Math.PI / 2, L04)
                ' Dividing L02 by 0.707 makes both legs of the 45° chamfer about L02. Example:
                ' 0.002/0.707 ≈ 0.00283 gives legs of about 0.002.
                P4 = P5.Polar(Math.PI / 4, (L02 / 0.707))
                PL1.Vertexes.Add(New Geometry.Vertex(P1, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P2, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P3, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P4, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P5, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P6, 0))

            Else
                P2 = P1.Polar(Math.PI / 2, L5)
                P3 = P2.Polar(Math.PI, (D2 - ID2) / 2 - L02)
                P6 = P1.Polar(Math.PI, (D2 - ID2) / 2)
                P5 = P6.Polar(Math.PI / 2, L04)
                P4 = P5.Polar(Math.PI / 4, (L02 / 0.707))
                Dim MyList2 As List(Of Geometry.Point)
                ' The thread points run from P6 up to P5, so they are reversed to continue the
                ' outline from P4 back down to P6.
                MyList2 = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P6, P5, T1)
                MyList2.Reverse()
                PL1.Vertexes.Add(New Geometry.Vertex(P1, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P2, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P3, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P4, 0))
                For Each item1 As Geometry.Point In MyList2
                    PL1.Vertexes.Add(New Geometry.Vertex(item1, 0))
                Next

            End If

            PL1.IsClosed = True

            Dim VX01 As New VectorDraw.Geometry.Matrix
            ' Shifting by -L5 puts the tube between z = -L5 and 0.
            VX01.TranslateMatrix(0, 0, -L5)

            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, PL1, ID2 / 2, CurveResolution, MyColor, VX01))
            '-----------PAREA KENTRIKOU ROBINETOU BOUTONIERAS kentriko robineto
            Dim VX02 As New VectorDraw.Geometry.Matrix
            VX02.TranslateMatrix(0, 0, -L03)
            ' The nut is D2 - 2*L02 across and L03 = 0.005 tall, sitting just below z = 0.
            MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, D2 - 2 * L02, L03, CurveResolution, MyColor, VX02, False, False))
            'DEN MPORO NA BALO KANONIKO............
            If lAssemblyView Then
                ' The second hexagon sits at the far end of the tube, is D2 across and 0.015 tall.
                Dim VX03 As New VectorDraw.Geometry.Matrix
                VX03.TranslateMatrix(0, 0, -L5)
                MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, D2, L04, CurveResolution, MyColor, VX03, False, False))
            End If

            ' The tube and nuts are placed together by PMatrix.
            MyList.ForEach(Sub(f) f.Transformby(PMatrix))
            Return MyList
        End Function

        ''' <summary>
        ''' Builds a custom outlet stub by revolving one profile. Female ports have an internal
        ''' thread of length 5*T1 inside a wall L5 long. Male ports extend L5 + 5*T1 with an
        ''' external thread and a chamfer.
        ''' </summary>
        Public Shared Function SpareParts_CustomManifoldOutletPort(ByVal doc As vdDocument,
                                                                      MyColor As System.Drawing.Color,
                                                                      Secondaryportdirection As CustomManifoldSecondaryPortDirection,
                                                                     Port2 As Products.ModelConnection,
                                                                      L2 As Double,
                                                                      L5 As Double,
                                                                      L6 As Double,
                                                                      PMatrix As VectorDraw.Geometry.Matrix,
                                                                      ByVal CurveResolution As Integer,
                                                                      lAssemblyView As Boolean) As List(Of vdFigure)

            Dim MyList As New List(Of vdFigure)

            Dim T1 As Double = 0
            Dim Z1 As Double = 0
            Dim D2 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, T1, Z1, 0, 0, 0)

            Dim ID2 As Double = D2 - 2 * Z1
            Dim L02 As Double = 0.002
            Dim PL1 As New Geometry.Polyline
            Dim P1 As New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2, P3, P4, P5, P6 As Geometry.Point

            ' For female ports the outer wall sits |(L6 - D2)/2| from the axis, and Abs keeps that
            ' positive whichever of L6 and D2 is larger.
            If Port2.ThreadType = ModelConnection.TypeOfThread.Female Then
                P2 = P1.PolarUp(L5)
                P3 = P2.PolarLeft(Math.Abs((L6 - D2) / 2))
                P6 = P1.PolarLeft(Math.Abs((L6 - D2) / 2))
                P5 = P1.PolarUp(5 * T1)
                Dim MyList2 As List(Of Geometry.Point)
                MyList2 = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P5, T1)
                For Each item1 As Geometry.Point In MyList2
                    PL1.Vertexes.Add(New Geometry.Vertex(item1, 0))
                Next
                PL1.Vertexes.Add(New Geometry.Vertex(P2, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P3, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P6, 0))
                ' Female stubs pass the full D2/2 to the revolution instead of the inner ID2/2.
                ID2 = D2
            Else
                ' The male outline has the same shape as the apartment outlet, but its length
                ' includes the 5*T1 thread.
                P2 = P1.Polar(Math.PI / 2, L5 + 5 * T1)
                P3 = P2.Polar(Math.PI, (D2 - ID2) / 2 - L02)
                P6 = P1.Polar(Math.PI, (D2 - ID2) / 2)
                P5 = P6.Polar(Math.PI / 2, 5 * T1)
                P4 = P5.Polar(Math.PI / 4, (L02 / 0.707))
                Dim MyList2 As List(Of Geometry.Point)
                MyList2 = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P6, P5, T1)
                MyList2.Reverse()
                PL1.Vertexes.Add(New Geometry.Vertex(P1, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P2, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P3, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P4, 0))
                For Each item1 As Geometry.Point In MyList2
                    PL1.Vertexes.Add(New Geometry.Vertex(item1, 0))
                Next
            End If


            PL1.IsClosed = True
            Dim VX01 As New VectorDraw.Geometry.Matrix
            ' UpWards flips the stub 180° about Y; other directions leave it as built.
            If Secondaryportdirection = CustomManifoldSecondaryPortDirection.UpWards Then
                VX01.RotateYMatrix(Math.PI)
            End If

            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, PL1, ID2 / 2, CurveResolution, MyColor, VX01))


            MyList.ForEach(Sub(f) f.Transformby(PMatrix))
            Return MyList
        End Function
        ''' <summary>
        ''' Same profiles as the outlet stub, but the flip condition is reversed, so inlets point
        ''' opposite to outlets for the same direction setting.
        ''' </summary>
        Public Shared Function SpareParts_CustomManifoldInletPort(ByVal doc As vdDocument,
                                                                      MyColor As System.Drawing.Color,
                                                                      Secondaryportdirection As CustomManifoldSecondaryPortDirection,
                                                                     Port2 As Products.ModelConnection,
                                                                      L2 As Double,
                                                                      L5 As Double,
                                                                      L6 As Double,
                                                                      PMatrix As VectorDraw.Geometry.Matrix,
                                                                      ByVal CurveResolution As Integer,
                                                                      lAssemblyView As Boolean) As List(Of vdFigure)

            Dim MyList As New List(Of vdFigure)

            Dim T1 As Double = 0
            Dim Z1 As Double = 0
            Dim D2 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, T1, Z1, 0, 0, 0)

            Dim ID2 As Double = D2 - 2 * Z1
            Dim L02 As Double = 0.002
            Dim PL1 As New Geometry.Polyline
            Dim P1 As New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2, P3, P4, P5, P6 As Geometry.Point

            If Port2.ThreadType = ModelConnection.TypeOfThread.Female Then
                P2 = P1.Polar(Math.PI / 2, L5)
                P3 = P2.Polar(Math.PI, Math.Abs((L6 - D2) / 2))
                P6 = P1.Polar(Math.PI, Math.Abs((L6 - D2) / 2))
                P5 = P1.Polar(Math.PI / 2, 5 * T1)
                Dim MyList2 As List(Of Geometry.Point)
                MyList2 = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P5, T1)
                For Each item1 As Geometry.Point In MyList2
                    PL1.Vertexes.Add(New Geometry.Vertex(item1, 0))
                Next
                PL1.Vertexes.Add(New Geometry.Vertex(P2, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P3, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P6, 0))
                ID2 = D2
            Else
                P2 = P1.Polar(Math.PI / 2, L5 + 5 * T1)
                P3 = P2.Polar(Math.PI, (D2 - ID2) / 2 - L02)
                P6 = P1.Polar(Math.PI, (D2 - ID2) / 2)
                P5 = P6.Polar(Math.PI / 2, 5 * T1)
                P4 = P5.Polar(Math.PI / 4, (L02 / 0.707))
                Dim MyList2 As List(Of Geometry.Point)
                MyList2 = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P6, P5, T1)
                MyList2.Reverse()
                PL1.Vertexes.Add(New Geometry.Vertex(P1, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P2, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P3, 0))
                PL1.Vertexes.Add(New Geometry.Vertex(P4, 0))
                For Each item1 As Geometry.Point In MyList2
                    PL1.Vertexes.Add(New Geometry.Vertex(item1, 0))
                Next
            End If


            PL1.IsClosed = True
            Dim VX01 As New VectorDraw.Geometry.Matrix
            ' Flips for DownWards, where the outlet version flips for UpWards.
            If Secondaryportdirection = CustomManifoldSecondaryPortDirection.DownWards Then
                VX01.RotateYMatrix(Math.PI)
            End If

            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, PL1, ID2 / 2, CurveResolution, MyColor, VX01))

            MyList.ForEach(Sub(f) f.Transformby(PMatrix))
            Return MyList
        End Function
        ''' <summary>
        ''' Builds a sanitary outlet: a male threaded tube of length L5 ending at z = 0. When
        ''' lShutOffValves is set, it adds a stem tilted 30° and a handwheel at the stem's end.
        ''' </summary>
        Public Shared Function SpareParts_SanitaryManifoldOutletPort(ByVal doc As vdDocument, MyColor As System.Drawing.Color, HandWheelColor As System.Drawing.Color, Port2 As Products.ModelConnection,
                                                                     L2 As Double, L5 As Double, L6 As Double, lShutOffValves As Boolean,
                                                                     PMatrix As VectorDraw.Geometry.Matrix, ByVal CurveResolution As Integer, lAssemblyView As Boolean) As List(Of vdFigure)

            Dim MyList As New List(Of vdFigure)
            Dim T1 As Double = 0
            Dim T2 As Double = 0
            Dim T3 As Double = 0
            Dim D2 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port2, T1, T2, T3, 0, 0)
            ' T2 is the wall thickness returned alongside the diameter, and the inner diameter
            ' subtracts it from both sides.
            Dim ID2 As Double = D2 - 2 * T2
            Dim L03 As Double = 0.002
            Dim PL1 As New Geometry.Polyline
            Dim P1 As New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2 As Geometry.Point = P1.Polar(Math.PI / 2, L5)
            Dim P3 As Geometry.Point = P2.Polar(Math.PI, (D2 - ID2) / 2 - L03)
            Dim P6 As Geometry.Point = P1.Polar(Math.PI, (D2 - ID2) / 2)
            Dim P5 As Geometry.Point = P6.Polar(Math.PI / 2, 5 * T1)
            Dim P4 As Geometry.Point = P5.Polar(Math.PI / 4, (L03 / 0.707))
            Dim MyList2 As List(Of Geometry.Point)
            MyList2 = VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P6, P5, T1)
            MyList2.Reverse()
            PL1.Vertexes.Add(New Geometry.Vertex(P1, 0))
            PL1.Vertexes.Add(New Geometry.Vertex(P2, 0))
            PL1.Vertexes.Add(New Geometry.Vertex(P3, 0))
            PL1.Vertexes.Add(New Geometry.Vertex(P4, 0))
            For Each item1 As Geometry.Point In MyList2
                PL1.Vertexes.Add(New Geometry.Vertex(item1, 0))
            Next
            PL1.IsClosed = True
            Dim VX01 As New VectorDraw.Geometry.Matrix
            ' The tube occupies z = -L5 to 0, as in the apartment outlet.
            VX01.TranslateMatrix(0, 0, -L5)

            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, PL1, ID2 / 2, CurveResolution, MyColor, VX01))
            If lShutOffValves Then
                ' Stem length is (L2 + L5/2)·cos30°, and the handwheel sits at its rotated tip.
                ' Example: L2 = 0.05 and L5 = 0.02 give 0.0520, tip x ≈ 0.026, and height 0.045 -
                ' 0.01 = 0.035.
                Dim ShutOff_Distance As Double = (L2 + L5 / 2) * Math.Cos(30 / 180 * Math.PI)
                Dim T101 As Double = ShutOff_Distance * Math.Cos(30 / 180 * Math.PI)
                Dim T102 As Double = ShutOff_Distance * Math.Sin(30 / 180 * Math.PI)

                Dim ShutOff_Height As Double = T101 - L5 / 2
                P2 = P1.Polar(Math.PI / 2, ShutOff_Distance)
                P3 = P2.Polar(Math.PI, L5 / 2)
                P5 = P3.Polar(-Math.PI / 2, ShutOff_Distance / 2)
                P6 = P5.Polar(-Math.PI / 2, ShutOff_Distance / 12).Polar(0, ShutOff_Distance / 12)
                P4 = P6.Polar(-Math.PI / 2, ShutOff_Distance / 12)

                Dim VX02 As New VectorDraw.Geometry.Matrix
                ' The stem is tilted 30° about Y and starts from mid-tube (-L5/2).
                VX02.RotateYMatrix(30 / 180 * Math.PI)
                VX02.TranslateMatrix(0, 0, -L5 / 2)
                Dim myline1 As New Geometry.Polyline(False, P1, P4, P6, P5, P3, P2)
                MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, myline1, 0.001, CurveResolution, MyColor, VX02))

                Dim VX03 As New VectorDraw.Geometry.Matrix
                VX03.RotateYMatrix(30 / 180 * Math.PI)
                ' The handwheel gets the same 30° tilt and is moved to the tip offsets computed
                ' above. Its diameter is 1.3*L5 and its height L6.
                VX03.TranslateMatrix(T102, 0, ShutOff_Height)
                MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_RadiatorValveHandWheel(doc, 1.3 * L5, L6, CurveResolution, VX03, HandWheelColor))
            End If
            MyList.ForEach(Sub(f) f.Transformby(PMatrix))
            Return MyList
        End Function

        ''' <summary>
        ''' Builds a multi-function valve along Y: a revolved body with two hexagons and a gasket.
        ''' Side stubs at L0 - L4 carry an air vent and a drain cock, a stub at height L3 carries a
        ''' butterfly handle, and a tilted gauge is added.
        ''' </summary>
        Public Shared Function SpareParts_ManifoldMultiFunctionValve(ByVal doc As vdDocument,
                                                                         MyColor As System.Drawing.Color,
                                                                     ButterFlyColor As System.Drawing.Color,
                                                      Port1 As ModelConnection,
                                                      L0 As Double, L1 As Double, L2 As Double, L3 As Double, L4 As Double, L5 As Double, L6 As Double, L7 As Double, L8 As Double, L9 As Double, L10 As Double,
                                                      PMatrix As VectorDraw.Geometry.Matrix,
                                                         CurveResolution As Integer,
                                                              lAssemblyView As Boolean) As List(Of vdFigure)
            Dim MyList As New List(Of vdFigure)

            ' Any zero among the first five sizes returns an empty valve.
            If L0 = 0 Or L1 = 0 Or L2 = 0 Or L3 = 0 Or L4 = 0 Then Return MyList

            Dim T1 As Double = 0
            Dim T2 As Double = 0
            Dim T3 As Double = 0
            Dim D1 As Double = Products.Sketches.CommonSketches.Thread_Pitch_Diameter_AND_More(Port1, T1, T2, T3, 0, 0)
            Dim ID1 As Double = D1 - 2 * T2
            ' T21 is the mean of L7 and D1. It serves as the gasket outer size and the step radius
            ' in the body profile.
            Dim T21 As Double = (L7 + D1) / 2
            ' L01 is the length left for the tapered section after three L6 bands, L8 and a 2 mm
            ' gap. Example: the larger size set gives 0.144 - 0.0525 - 0.01 - 0.002 = 0.0795.
            Dim L01 As Double = L0 - 3 * L6 - L8 - 0.002
            Dim L02 As Double = (2 * L2 - T21) / 4

            'Τον κορμό τον σκαρώνω. γύρω -γύρω
            Dim P1 As Geometry.Point = New Geometry.Point(0, 0, 0, -1, -1)
            Dim P2 As Geometry.Point
            Dim P3 As Geometry.Point
            Dim P4 As Geometry.Point
            Dim P5 As Geometry.Point
            Dim P6 As Geometry.Point
            Dim P7 As Geometry.Point
            Dim P8 As Geometry.Point
            Dim P9 As Geometry.Point
            Dim P10 As Geometry.Point
            Dim P11 As Geometry.Point
            Dim P12 As Geometry.Point
            Dim P13 As Geometry.Point
            Dim P14 As Geometry.Point
            Dim L03 As New Geometry.Polyline
            ' Assembly view draws a plain stepped outline of length L0 - L8 - 0.002. The other
            ' branch adds thread zones on the inner start and on the outer end.
            If lAssemblyView Then

                P2 = P1.Polar(Math.PI / 2, L0 - L8 - 0.002)
                P3 = P2.Polar(Math.PI, (T21 - ID1) / 2)
                P4 = P3.Polar(-Math.PI / 2, L6)
                P5 = P4.Polar(Math.PI, (L7 - T21) / 2)
                P6 = P5.Polar(-Math.PI / 2, L6)
                P7 = P5.Polar(0, (L7 - T21) / 2)

                P8 = P1.Polar(Math.PI, (L5 - ID1) / 2)
                P9 = P8.Polar(Math.PI / 2, L6)
                P10 = P9.Polar(Math.PI, L2 - L5 / 2)
                P11 = P10.Polar(Math.PI / 2, L01 / 8)
                P12 = P11.Polar(Math.PI / 4, L02 / 0.707)
                P13 = P12.Polar(Math.PI / 2, L01 / 4)
                P14 = P13.Polar(Math.PI / 4, L02 / 0.707)
                L03 = New Geometry.Polyline(True, P1, P2, P3, P4, P5, P6, P7, P14, P13, P12, P11, P10, P9, P8)

            Else

                ' The detailed outline runs the full L0 and threads over L6 at the start and L8 +
                ' 0.002 at the end.
                P2 = P1.Polar(Math.PI / 2, L6)
                P3 = P2.Polar(Math.PI / 2, L0 - L6)
                P4 = P3.Polar(Math.PI, (D1 - ID1) / 2)
                P5 = P4.Polar(-Math.PI / 2, L8 + 0.002)
                P6 = P5.Polar(Math.PI, (T21 - D1) / 2)
                P7 = P6.Polar(-Math.PI / 2, L6)
                P8 = P7.Polar(Math.PI, (L7 - T21) / 2)
                P9 = P8.Polar(-Math.PI / 2, L6)
                P10 = P8.Polar(0, (L7 - T21) / 2)

                P11 = P1.Polar(Math.PI, (L5 - ID1) / 2)
                P12 = P11.Polar(Math.PI / 2, L6)
                P13 = P12.Polar(Math.PI, L2 - L5 / 2)
                P14 = P13.Polar(Math.PI / 2, L01 / 8)
                Dim P15 = P14.Polar(Math.PI / 4, L02 / 0.707)
                Dim P16 = P15.Polar(Math.PI / 2, L01 / 4)
                Dim P17 = P16.Polar(Math.PI / 4, L02 / 0.707)

                For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P1, P2, T1)
                    L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                Next
                L03.Vertexes.Add(New Geometry.Vertex(P3, 0))
                For Each Pnt As Geometry.Point In VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(P4, P5, T1)
                    L03.Vertexes.Add(New Geometry.Vertex(Pnt, 0))
                Next
                L03.Vertexes.Add(New Geometry.Vertex(P6, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P7, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P8, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P9, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P10, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P17, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P16, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P15, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P14, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P13, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P12, 0))
                L03.Vertexes.Add(New Geometry.Vertex(P11, 0))
            End If

            L03.IsClosed = True

            Dim VX01 As New VectorDraw.Geometry.Matrix
            ' The profile is drawn along its own vertical axis and turned -90° about X to lie
            ' along the valve's length, like the parts below it.
            VX01.RotateXMatrix(-Math.PI / 2)
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, L03, ID1 / 2, CurveResolution, MyColor, VX01))

            Dim VX02 As New VectorDraw.Geometry.Matrix
            VX02.RotateXMatrix(-Math.PI / 2)
            ' The first hexagon is L5 across and L6 tall, at the valve's start.
            MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L5, L6, CurveResolution, MyColor, VX02, False, False))

            Dim VX03 As New VectorDraw.Geometry.Matrix
            VX03.RotateXMatrix(-Math.PI / 2)
            ' The second hexagon sits 2*L6 below the gasket. Example: the larger set gives 0.144 -
            ' 0.012 - 0.035 = 0.097.
            VX03.TranslateMatrix(0, L0 - L8 - 0.002 - 2 * L6, 0)
            MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_NutOuterHexagon(doc, L7, L6, CurveResolution, MyColor, VX03, False, False))

            Dim VX04 As New VectorDraw.Geometry.Matrix
            VX04.RotateXMatrix(-Math.PI / 2)
            VX04.TranslateMatrix(0, L0 - L8 - 0.002, 0)
            ' The gasket is at L0 - L8 - 0.002, between T21 and D1, with 2 mm thickness.
            MyList.Add(Products.Sketches.PipeAccessorySketches.SpareParts_SelfSealingGasket(doc, T21, D1, 0.002, System.Drawing.Color.Black, CurveResolution, VX04))

            Dim MyPolyline1 As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0, 0, -1, -1), CurveResolution, 12.5 / 1000)
            Dim VX05 As New VectorDraw.Geometry.Matrix
            ' The vent stub runs from the inner radius ID1/2 out to L7/2, and the vent sits at its
            ' end.
            VX05.TranslateMatrix(0, L0 - L4, ID1 / 2)
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, MyPolyline1, (L7 - ID1) / 2, True, MyColor, VX05))

            Dim VX06 As New VectorDraw.Geometry.Matrix
            ' The air vent and drain share one fixed connection and mirror each other at ±L7/2.
            VX06.TranslateMatrix(0, L0 - L4, L7 / 2)
            Dim Air_Vent_ModelConnection1 As New Products.ModelConnection(ModelConnection.Sides.Bottom, 50, 25, 5, 5, ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Male)
            MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AirVentValveAutomatic(doc, Air_Vent_ModelConnection1, 55 / 1000, 47 / 1000, 40 / 1000, 21 / 1000, 5 / 1000, 12 / 1000, VX06, CurveResolution, MyColor, True))

            Dim VX07 As New VectorDraw.Geometry.Matrix
            VX07.TranslateMatrix(0, L0 - L4, -L7 / 2)
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, MyPolyline1, (L7 - ID1) / 2, True, MyColor, VX07))

            Dim VX08 As New VectorDraw.Geometry.Matrix
            VX08.TranslateMatrix(0, L0 - L4, -L7 / 2)

            MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_DrainCockValve(doc, Air_Vent_ModelConnection1, 95 / 1000, 30 / 1000, 15 / 1000, 40 / 1000, 0, 25 / 1000, 10 / 1000, 8 / 1000, 14 / 1000, 25 / 1000, VX08, CurveResolution, MyColor, True))

            Dim VX09 As New VectorDraw.Geometry.Matrix
            Dim VX10 As New VectorDraw.Geometry.Matrix
            ' The handle stub is turned 90° about Y to run sideways at height L3, from ID1/2 out
            ' to L7/2 where the handle sits.
            VX09.RotateYMatrix(Math.PI / 2)
            VX09.TranslateMatrix((ID1) / 2, L3, 0)
            MyList.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, MyPolyline1, (L7 - ID1) / 2, True, MyColor, VX09))

            VX10.RotateYMatrix(Math.PI / 2)
            VX10.TranslateMatrix((L7 / 2), L3, 0)
            MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_AluminiumButterflyHandle_Type1(doc, ButterFlyColor, 15 / 1000, 73 / 1000, 0, VX10, CurveResolution))
            Dim R1 As Double = L1 / 2
            Dim VX11 As New VectorDraw.Geometry.Matrix
            VX11.RotateZMatrix(Math.PI / 2)
            VX11.RotateYMatrix(Math.PI / 3)
            ' The gauge is turned 90° about Z and 60° about Y, then moved off-axis by L2/2 across
            ' and 1.5*L2 out, at height L3. Its stem length is L1/2.
            VX11.TranslateMatrix((L2 / 2), L3, L2 * 1.5)
            MyList.AddRange(Products.Sketches.PipeAccessorySketches.SpareParts_Gauge_With_Stem(doc, 40 / 1000, 20 / 1000, 25 / 1000, R1, CurveResolution, VX11, "C"))

            ' Every part is placed by PMatrix together, so the valve moves as one unit.
            MyList.ForEach(Sub(f) f.Transformby(PMatrix))
            Return MyList

        End Function

    End Class

End Namespace
