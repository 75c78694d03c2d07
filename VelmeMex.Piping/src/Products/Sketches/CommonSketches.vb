' Looks up fixed sketch dimensions for piping products. Each routine takes one size value of a
' product family: PVC-U/PP pipe, metric thread, ISO 228 thread, ISO 7 thread or PEX fitting. A
' Select Case on that size writes a set of constants into the caller's ByRef arguments.
' Thread_Pitch_Diameter_AND_More reads a connection port's unit system, sends it to the matching
' thread table, and then scales every output from millimetres to metres. Thread point insertion is
' forwarded to VelmeMex.Products.Sketches.CommonSketches. Every member is Shared, so no state is
' kept between calls, and data moves only through parameters and return values.
Namespace Products.Sketches
    ''' <summary>
    ''' Inherits Drawings.CommonSketches, so base members can also be reached through this class
    ''' name. Nothing here creates or holds instance data.
    ''' </summary>
    Public Class CommonSketches
        Inherits Drawings.CommonSketches

        ''' <summary>The thread points of the products' common sketches (see VelmeMex.Products.Sketches).</summary>
        Public Shared Function InsertThreadPointsAcrossSegment_NEW(pA As Geometry.Point, pB As Geometry.Point, P As Double) As List(Of Geometry.Point)
            ' Passes all three arguments through unchanged and returns that method's list as it
            ' is. This wrapper computes or filters no points itself.
            Return VelmeMex.Products.Sketches.CommonSketches.InsertThreadPointsAcrossSegment_NEW(pA, pB, P)
        End Function

        ''' <summary>
        ''' Creates the PVC_U pipes parameters.
        ''' </summary>
        ''' <param name="DN_PVC_U">The PVC U outer diameter</param>
        Public Shared Sub PVC_U_and_PP_pipesParameters(DN_PVC_U As ModelConnection.PVC_U_OD, Optional ByRef s As Double = 0, Optional ByRef H1 As Double = 0, Optional ByRef H2 As Double = 0, Optional ByRef H3 As Double = 0, Optional ByRef Diam As Double = 0)
            ' Values here are already in metres, unlike the thread tables below, which are in
            ' millimetres. Every output is Optional ByRef, so a caller can omit trailing values it
            ' doesn't need; all five are assigned on every path because of the Case Else.
            Select Case DN_PVC_U
                ' For example, Diam32 gives a wall s of 0.0018 and a Diam of 0.044, both in
                ' metres.
                Case ModelConnection.PVC_U_OD.Diam32
                    s = 0.0018
                    H1 = 0.04
                    H2 = 0.002
                    H3 = 0.008
                    Diam = 0.044
                Case ModelConnection.PVC_U_OD.Diam40
                    s = 0.0018
                    H1 = 0.055
                    H2 = 0.002
                    H3 = 0.008
                    Diam = 0.053
                Case ModelConnection.PVC_U_OD.Diam50
                    s = 0.0018
                    H1 = 0.056
                    H2 = 0.002
                    H3 = 0.01
                    Diam = 0.063
                Case ModelConnection.PVC_U_OD.Diam63
                    s = 0.0018
                    H1 = 0.055
                    H2 = 0.002
                    H3 = 0.01
                    Diam = 0.08
                Case ModelConnection.PVC_U_OD.Diam75
                    ' Diam75 is the first size where s rises above 0.0018. From here s grows with
                    ' the outer diameter, reaching 0.0039 in the Case Else.
                    s = 0.0019
                    H1 = 0.061
                    H2 = 0.002
                    H3 = 0.01
                    Diam = 0.088
                Case ModelConnection.PVC_U_OD.Diam90
                    s = 0.0022
                    H1 = 0.058
                    H2 = 0.002
                    H3 = 0.01
                    Diam = 0.105
                ' Diam100 and Diam110 receive one identical set of values, so changing it affects
                ' both sizes.
                Case ModelConnection.PVC_U_OD.Diam100, ModelConnection.PVC_U_OD.Diam110
                    s = 0.0027
                    H1 = 0.076
                    H2 = 0.004
                    H3 = 0.015
                    Diam = 0.125
                Case ModelConnection.PVC_U_OD.Diam125
                    s = 0.0031
                    H1 = 0.082
                    H2 = 0.004
                    H3 = 0.018
                    Diam = 0.143
                ' Catches every enum value not listed above, including sizes larger than Diam125.
                ' All of them get this largest set, for example Diam = 0.181.
                Case Else
                    s = 0.0039
                    H1 = 0.09
                    H2 = 0.006
                    H3 = 0.02
                    Diam = 0.181
            End Select
        End Sub

        ''' <summary>
        ''' Creates the metric thread sizes parameters.
        ''' </summary>
        ''' <param name="DN_Metric">The metric thread size</param>
        ''' <param name="Depth">The depth</param>
        ''' <param name="MinorDiameter">The minor diameter</param>
        ''' <param name="HexWidth">Width across flats of the hexagon</param>
        Public Shared Sub MetricThreadSizesParameters(DN_Metric As ModelConnection.MetricThreads, ByRef OD As Double, Optional ByRef Pitch As Double = 0, Optional ByRef Depth As Double = 0, Optional ByRef MinorDiameter As Double = 0, Optional ByRef HexWidth As Double = 0)
            ' Only Pitch and HexWidth come from this table. For a size without a case, both keep
            ' whatever value the caller's variables held on entry. That value then feeds Depth and
            ' MinorDiameter below, and a zero pitch yields Depth 0 and MinorDiameter equal to the
            ' size value.
            Select Case DN_Metric
                Case ModelConnection.MetricThreads.M16
                    Pitch = 2
                    HexWidth = 24
                Case ModelConnection.MetricThreads.M18
                    Pitch = 2.5
                    HexWidth = 27
                Case ModelConnection.MetricThreads.M22
                    Pitch = 2.5
                    HexWidth = 32
                Case ModelConnection.MetricThreads.M24
                    Pitch = 2.5
                    HexWidth = 35
                Case ModelConnection.MetricThreads.M28
                    Pitch = 1.5
                    HexWidth = 41
                Case ModelConnection.MetricThreads.M30
                    Pitch = 1.5
                    HexWidth = 46
            End Select

            ' The enum's underlying numeric value becomes the outer diameter directly. The
            ' computed diameters therefore match the nominal size only if that value equals the
            ' size in millimetres.
            OD = DN_Metric
            ' Depth grows linearly with pitch; for instance, a Pitch of 2 gives a Depth of 0.866 *
            ' 2 = 1.732.
            Depth = 0.866 * Pitch
            ' For instance, a size value of 16 with Pitch 2 gives 16 - 1.08 * 2 = 13.84. This step
            ' runs after the Select Case, so it always uses the pitch just assigned or the
            ' unchanged incoming one.
            MinorDiameter = DN_Metric - 1.08 * Pitch
        End Sub


        ''' <summary>
        ''' Gets the thread sketch parameters of a connection port
        ''' </summary>
        ''' <param name="port1">First connection port.</param>
        ''' <param name="Pitch">The pitch of a threaded pipe or fitting  end(s) to be used in the thread sketch</param>
        ''' <param name="PipeThickness">The pipe or fitting thickness to be used in the thread sketch</param>
        ''' <param name="FittingDiameter1">The first diameter of the fitting model to be used in the thread sketch</param>
        ''' <param name="FittingDiameter2">The second diameter of the fitting model to be used in the thread sketch</param>
        ''' <param name="FittingHeight">The height (depth) of the fitting model to be used in the thread sketch</param>
        ''' <returns>The sketch's pitch diameter</returns>
        Public Shared Function Thread_Pitch_Diameter_AND_More(ByVal port1 As ModelConnection, Optional ByRef Pitch As Double = 0, Optional ByRef PipeThickness As Double = 0, Optional ByRef FittingDiameter1 As Double = 0, Optional ByRef FittingDiameter2 As Double = 0, Optional ByRef FittingHeight As Double = 0) As Double
            ' Starts at 0, so a port whose unit system matches no case returns 0 after the
            ' division below.
            Dim PitchDiameter As Double = 0

            ' Only three unit systems are handled. For any other, the ByRef outputs are left as
            ' the caller passed them, but they are still divided by 1000 further down.
            Select Case port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228
                    ' The ISO 228 and ISO 7 calls map parameters one to one, so every output named
                    ' here is filled by those tables for their listed sizes.
                    ISO_228_Thread_Sizes_Parameters(port1.DN_ISO_228, PitchDiameter, Pitch, PipeThickness, FittingDiameter1, FittingDiameter2, FittingHeight)
                Case ModelConnection.PipeDNViewUnits.ISO_7
                    ISO_7_Thread_Sizes_Parameters(port1.DN_ISO_7, PitchDiameter, Pitch, PipeThickness, FittingDiameter1, FittingDiameter2, FittingHeight)
                Case ModelConnection.PipeDNViewUnits.Metric_Thread
                    ' Arguments bind by position, so the meanings shift for metric ports.
                    ' PitchDiameter receives the outer diameter, PipeThickness receives Depth,
                    ' FittingDiameter1 receives MinorDiameter and FittingDiameter2 receives
                    ' HexWidth. FittingHeight is not passed at all.
                    MetricThreadSizesParameters(port1.DN_MetricThread, PitchDiameter, Pitch, PipeThickness, FittingDiameter1, FittingDiameter2)
            End Select

#Region "Dimention in Meters"
            ' Converts the millimetre table values to metres. For example, a 1/2" ISO 228 port
            ' gives 19.793 / 1000 = 0.019793 and a pitch of 1.814 / 1000 = 0.001814. Calling this
            ' routine again with the same variables is harmless for table-set values, because the
            ' table reassigns them before each division.
            PitchDiameter /= 1000
            Pitch /= 1000
            PipeThickness /= 1000
            FittingDiameter1 /= 1000
            FittingDiameter2 /= 1000
            ' FittingHeight is divided even for metric ports, where no table sets it. In that case
            ' a value the caller passed in is scaled down by 1000.
            FittingHeight /= 1000
#End Region
            ' The pitch diameter comes back both as the return value and, already scaled to
            ' metres, through the ByRef argument.
            Return PitchDiameter

        End Function


#Region "Thread Sketches"

        ''' <summary>
        ''' Gets the ISO 228 thread sizes parameters
        ''' </summary>
        ''' <param name="DN_BPTS">The ISO 228 thread size</param>
        ''' <param name="PitchDiameter">The sketch's pitch diameter </param>
        ''' <param name="Pitch">The pitch of a threaded pipe or fitting  end(s) to be used in the thread sketch</param>
        ''' <param name="PipeThickness">The pipe or fitting thickness to be used in the thread sketch</param>
        ''' <param name="FittingDiameter1">The first diameter of the fitting model to be used in the thread sketch</param>
        ''' <param name="FittingDiameter2">The second diameter of the fitting model to be used in the thread sketch</param>
        ''' <param name="FittingHeight">The height (depth) of the fitting model to be used in the thread sketch</param>
        Public Shared Sub ISO_228_Thread_Sizes_Parameters(DN_BPTS As ModelConnection.ISO_228, Optional ByRef PitchDiameter As Double = 0, Optional ByRef Pitch As Double = 0, Optional ByRef PipeThickness As Double = 0, Optional ByRef FittingDiameter1 As Double = 0, Optional ByRef FittingDiameter2 As Double = 0, Optional ByRef FittingHeight As Double = 0)
            ' Values are in millimetres and are meant to be scaled by the caller, as
            ' Thread_Pitch_Diameter_AND_More does. Sizes without a case leave every ByRef output
            ' unchanged, because there is no Case Else.
            Select Case DN_BPTS
                ' For the smallest size, both fitting diameters are equal and FittingHeight is 0.
                ' Code drawing a stepped fitting from these values gets no step here.
                Case ModelConnection.ISO_228.one_to_8 ' 1/8"
                    PitchDiameter = 9.147              ' Pitch diameter
                    Pitch = 0.907
                    PipeThickness = 2
                    FittingDiameter1 = 14.5
                    FittingDiameter2 = 14.5
                    FittingHeight = 0
                Case ModelConnection.ISO_228.one_to_4 ' 1/4"
                    PitchDiameter = 12.301
                    Pitch = 1.337
                    PipeThickness = 2.3
                    FittingDiameter1 = 19.9
                    FittingDiameter2 = 17.7
                    FittingHeight = 2.6
                Case ModelConnection.ISO_228.Three_to_8 ' 3/8"
                    PitchDiameter = 15.806
                    Pitch = 1.337
                    PipeThickness = 2.3
                    FittingDiameter1 = 25
                    FittingDiameter2 = 21.1
                    FittingHeight = 4.8
                Case ModelConnection.ISO_228.one_to_2 ' 1/2"
                    PitchDiameter = 19.793
                    Pitch = 1.814
                    PipeThickness = 2.6
                    FittingDiameter1 = 26.7
                    FittingDiameter2 = 25.3
                    FittingHeight = 3.9
                ' This 5/8" size exists only in this table; ISO_7_Thread_Sizes_Parameters has no
                ' such case.
                Case ModelConnection.ISO_228.Five_to_8 ' 5/8"
                    PitchDiameter = 21.7
                    Pitch = 1.814
                    PipeThickness = 2.6
                    FittingDiameter1 = 30
                    FittingDiameter2 = 29
                    FittingHeight = 4.9
                Case ModelConnection.ISO_228.Three_to_4 ' 3/4"
                    PitchDiameter = 25.279
                    Pitch = 1.814
                    PipeThickness = 2.6
                    FittingDiameter1 = 34.6
                    FittingDiameter2 = 31.4
                    FittingHeight = 5.9
                ' From 1" upward every listed size uses the same Pitch of 2.309, so only the
                ' diameters, thickness and height vary with size.
                Case ModelConnection.ISO_228.OneInches ' 1"
                    PitchDiameter = 31.77
                    Pitch = 2.309
                    PipeThickness = 3.2
                    FittingDiameter1 = 43.1
                    FittingDiameter2 = 38.6
                    FittingHeight = 6.5
                Case ModelConnection.ISO_228.OneInches_1_to_4 ' 1 1/4"
                    PitchDiameter = 40.431
                    Pitch = 2.309
                    PipeThickness = 3.2
                    FittingDiameter1 = 51.2
                    FittingDiameter2 = 47.9
                    FittingHeight = 8.2
                Case ModelConnection.ISO_228.OneInches_1_to_2 ' 1 1/2"
                    PitchDiameter = 46.324
                    Pitch = 2.309
                    PipeThickness = 3.2
                    FittingDiameter1 = 57.7
                    FittingDiameter2 = 54.2
                    FittingHeight = 8.9
                Case ModelConnection.ISO_228.TwoInches  ' 2"
                    PitchDiameter = 58.135
                    Pitch = 2.309
                    PipeThickness = 3.6
                    FittingDiameter1 = 71.6
                    FittingDiameter2 = 66.6
                    FittingHeight = 10
                Case ModelConnection.ISO_228.TwoInches_1_to_2 ' 2 1/2"
                    PitchDiameter = 73.705
                    Pitch = 2.309
                    PipeThickness = 3.6
                    FittingDiameter1 = 93.8
                    FittingDiameter2 = 85.6
                    FittingHeight = 13.7
                Case ModelConnection.ISO_228.ThreeInches ' 3"
                    PitchDiameter = 86.405
                    Pitch = 2.309
                    PipeThickness = 4
                    FittingDiameter1 = 105.6
                    FittingDiameter2 = 96.9
                    FittingHeight = 15.7
                Case ModelConnection.ISO_228.FourInches ' 4"
                    PitchDiameter = 111.551
                    Pitch = 2.309
                    PipeThickness = 4.5
                    FittingDiameter1 = 135
                    FittingDiameter2 = 125
                    FittingHeight = 17
                Case ModelConnection.ISO_228.FiveInches ' 5"
                    PitchDiameter = 136.951
                    Pitch = 2.309
                    PipeThickness = 5
                    FittingDiameter1 = 165.6
                    FittingDiameter2 = 155
                    FittingHeight = 20
                Case ModelConnection.ISO_228.SixInches ' 6"
                    PitchDiameter = 162.351
                    Pitch = 2.309
                    PipeThickness = 5
                    FittingDiameter1 = 195.6
                    FittingDiameter2 = 185
                    FittingHeight = 20
            End Select
        End Sub

        ''' <summary>
        ''' Gets the ISO 7 thread sizes parameters
        ''' </summary>
        ''' <param name="DN_BPTS">The ISO 7 thread size</param>
        ''' <param name="Dp">The sketch's pitch diameter </param>
        ''' <param name="P">The pitch of a threaded pipe or fitting  end(s) to be used in the thread sketch</param>
        ''' <param name="PipeThickness">The pipe or fitting thickness to be used in the thread sketch</param>
        ''' <param name="FittingDiameter1">The first diameter of the fitting model to be used in the thread sketch</param>
        ''' <param name="FittingDiameter2">The second diameter of the fitting model to be used in the thread sketch</param>
        ''' <param name="FittingHeight">The height (depth) of the fitting model to be used in the thread sketch</param>
        Public Shared Sub ISO_7_Thread_Sizes_Parameters(DN_BPTS As ModelConnection.ISO_7, Optional ByRef Dp As Double = 0, Optional ByRef P As Double = 0, Optional ByRef PipeThickness As Double = 0, Optional ByRef FittingDiameter1 As Double = 0, Optional ByRef FittingDiameter2 As Double = 0, Optional ByRef FittingHeight As Double = 0)
            ' Every size listed here has the same numbers as the ISO 228 table, but the two tables
            ' are separate literals. Editing one does not change the other.
            Select Case DN_BPTS
                Case ModelConnection.ISO_7.one_to_8 ' 1/8"
                    ' Dp and P play the same roles as PitchDiameter and Pitch in the ISO 228
                    ' table, and are filled positionally by Thread_Pitch_Diameter_AND_More.
                    Dp = 9.147              ' Pitch diameter
                    P = 0.907
                    PipeThickness = 2
                    FittingDiameter1 = 14.5
                    FittingDiameter2 = 14.5
                    FittingHeight = 0
                Case ModelConnection.ISO_7.one_to_4 ' 1 / 4"
                    Dp = 12.301
                    P = 1.337
                    PipeThickness = 2.3
                    FittingDiameter1 = 19.9
                    FittingDiameter2 = 17.7
                    FittingHeight = 2.6
                Case ModelConnection.ISO_7.Three_to_8 ' 3 / 8"
                    Dp = 15.806
                    P = 1.337
                    PipeThickness = 2.3
                    FittingDiameter1 = 25
                    FittingDiameter2 = 21.1
                    FittingHeight = 4.8
                Case ModelConnection.ISO_7.one_to_2 ' 1/2"
                    Dp = 19.793
                    P = 1.814
                    PipeThickness = 2.6
                    FittingDiameter1 = 26.7
                    FittingDiameter2 = 25.3
                    FittingHeight = 3.9
                Case ModelConnection.ISO_7.Three_to_4 ' 3/4"
                    Dp = 25.279
                    P = 1.814
                    PipeThickness = 2.6
                    FittingDiameter1 = 34.6
                    FittingDiameter2 = 31.4
                    FittingHeight = 5.9
                Case ModelConnection.ISO_7.OneInches ' 1"
                    Dp = 31.77
                    P = 2.309
                    PipeThickness = 3.2
                    FittingDiameter1 = 43.1
                    FittingDiameter2 = 38.6
                    FittingHeight = 6.5
                Case ModelConnection.ISO_7.OneInches_1_to_4 ' 1 1/4"
                    Dp = 40.431
                    P = 2.309
                    PipeThickness = 3.2
                    FittingDiameter1 = 51.2
                    FittingDiameter2 = 47.9
                    FittingHeight = 8.2
                Case ModelConnection.ISO_7.OneInches_1_to_2 ' 1 1/2"
                    Dp = 46.324
                    P = 2.309
                    PipeThickness = 3.2
                    FittingDiameter1 = 57.7
                    FittingDiameter2 = 54.2
                    FittingHeight = 8.9
                Case ModelConnection.ISO_7.TwoInches  ' 2"
                    Dp = 58.135
                    P = 2.309
                    PipeThickness = 3.6
                    FittingDiameter1 = 71.6
                    FittingDiameter2 = 66.6
                    FittingHeight = 10
                Case ModelConnection.ISO_7.TwoInches_1_to_2 ' 2 1/2"
                    Dp = 73.705
                    P = 2.309
                    PipeThickness = 3.6
                    FittingDiameter1 = 93.8
                    FittingDiameter2 = 85.6
                    FittingHeight = 13.7
                Case ModelConnection.ISO_7.ThreeInches ' 3"
                    Dp = 86.405
                    P = 2.309
                    PipeThickness = 4
                    FittingDiameter1 = 105.6
                    FittingDiameter2 = 96.9
                    FittingHeight = 15.7
                Case ModelConnection.ISO_7.FourInches ' 4"
                    Dp = 111.551
                    P = 2.309
                    PipeThickness = 4.5
                    FittingDiameter1 = 135
                    FittingDiameter2 = 125
                    FittingHeight = 17
                Case ModelConnection.ISO_7.FiveInches ' 5"
                    Dp = 136.951
                    P = 2.309
                    PipeThickness = 5
                    FittingDiameter1 = 165.6
                    FittingDiameter2 = 155
                    FittingHeight = 20
                ' The largest listed size. An ISO_7 value beyond it, or the absent 5/8", leaves
                ' all outputs unchanged.
                Case ModelConnection.ISO_7.SixInches ' 6"
                    Dp = 162.351
                    P = 2.309
                    PipeThickness = 5
                    FittingDiameter1 = 195.6
                    FittingDiameter2 = 185
                    FittingHeight = 20
            End Select
        End Sub

        ''' <summary>
        ''' Initializes the PEX pipe fittings sketch parameters.
        ''' </summary>
        ''' <param name="Plastic_OD">The Plastic OD.</param>
        Public Shared Sub PEX_PipeFittingsSketchParameters(Plastic_OD As ModelConnection.PEX_OD, Optional ByRef D0 As Double = 0, Optional ByRef D1 As Double = 0, Optional ByRef D2 As Double = 0, Optional ByRef D3 As Double = 0, Optional ByRef L1 As Double = 0, Optional ByRef L2 As Double = 0, Optional ByRef L3 As Double = 0, Optional ByRef L4 As Double = 0, Optional ByRef L5 As Double = 0, Optional ByRef L6 As Double = 0, Optional ByRef L7 As Double = 0)
            ' Values are on the millimetre scale of the thread tables, not the metres of the PVC-U
            ' table, and this routine applies no scaling. Several outer diameters share one row. A
            ' size with no case leaves all eleven ByRef outputs as passed, because there is no
            ' Case Else.
            Select Case Plastic_OD
                ' Five outer diameters, from Diam10 to Diam16, share one set of values; changing
                ' any number here changes the sketch for all five.
                Case ModelConnection.PEX_OD.Diam10, ModelConnection.PEX_OD.Diam12, ModelConnection.PEX_OD.Diam14, ModelConnection.PEX_OD.Diam15, ModelConnection.PEX_OD.Diam16
                    D0 = 8
                    D1 = 20.3
                    D2 = 24.3
                    D3 = 25.3
                    L1 = 1.6
                    L2 = 1.4
                    L3 = 5.9
                    L4 = 1.9
                    L5 = 2.71
                    L6 = 3.3
                    L7 = 3.32
                ' Diam17, Diam18 and Diam20 share this row, which has a wider bore (D0 = 11) than
                ' the group above.
                Case ModelConnection.PEX_OD.Diam17, ModelConnection.PEX_OD.Diam18, ModelConnection.PEX_OD.Diam20
                    D0 = 11
                    D1 = 24.2
                    D2 = 28.2
                    D3 = 30
                    L1 = 1.6
                    L2 = 2.1
                    L3 = 4.9
                    L4 = 2
                    L5 = 2.64
                    L6 = 3.23
                    L7 = 3.83
                ' Diam22 and Diam25 share this row; it is the last group case, and from Diam32
                ' onward each size has its own row.
                Case ModelConnection.PEX_OD.Diam22, ModelConnection.PEX_OD.Diam25
                    D0 = 15
                    D1 = 30.7
                    D2 = 35.2
                    D3 = 37
                    L1 = 2.5
                    L2 = 2.5
                    L3 = 7.7
                    L4 = 3.1
                    L5 = 3.2
                    L6 = 3.78
                    L7 = 4.22
                Case ModelConnection.PEX_OD.Diam32
                    D0 = 20.5
                    D1 = 39.25
                    D2 = 44.15
                    D3 = 45.54
                    L1 = 2.05
                    L2 = 2.15
                    L3 = 7.9
                    L4 = 2.92
                    L5 = 3.14
                    L6 = 3.96
                    L7 = 5
                ' L6 is not monotonic across sizes: 4.3 here, 3.5 for Diam50, then 4.4 for Diam63.
                ' Code that derives one length from another must not assume L6 rises with size.
                Case ModelConnection.PEX_OD.Diam40
                    D0 = 27
                    D1 = 47.19
                    D2 = 54.52
                    D3 = 56
                    L1 = 2.86
                    L2 = 2.54
                    L3 = 11.65
                    L4 = 4.12
                    L5 = 4.49
                    L6 = 4.3
                    L7 = 5.81
                Case ModelConnection.PEX_OD.Diam50
                    D0 = 34.5
                    D1 = 57.86
                    D2 = 64.5
                    D3 = 65.88
                    L1 = 2.76
                    L2 = 2.54
                    L3 = 11.75
                    L4 = 4.17
                    L5 = 4.57
                    L6 = 3.5
                    L7 = 6.63
                ' Diam63 is the largest PEX size handled; any larger enum value gets no dimensions
                ' from this routine.
                Case ModelConnection.PEX_OD.Diam63
                    D0 = 44.5
                    D1 = 68.86
                    D2 = 75.5
                    D3 = 77.8
                    L1 = 2.76
                    L2 = 2.54
                    L3 = 12.72
                    L4 = 4.17
                    L5 = 5.3
                    L6 = 4.4
                    L7 = 5.83
            End Select
        End Sub

#End Region
    End Class
End Namespace
