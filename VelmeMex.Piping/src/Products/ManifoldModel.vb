' Describes one manifold model that belongs to a ManifoldTable and turns its stored dimensions and
' port lists into connection ports and 2D and 3D drawing figures for four manifold kinds. Each
' public builder reads ManifoldTable.ManifoldType and hands off to a private method for that kind,
' so the table must be set before any port count, length or figure is requested. Dimensions are
' stored in millimetres in the DIM_ properties and read in metres through the matching L
' properties, which all geometry uses. The port builders create new ConnectionPort objects on
' every call, and the figure builders call them again to place pipe stubs and direction arrows.
Option Strict Off

Imports System.Drawing
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Render
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdCollections
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Products
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Sketches
Imports System.Linq
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.CommonData
Imports Point = VelmeMex.Geometry.Point

Namespace Products
''' <summary>
''' The owning table comes from the base Model and is exposed with the ManifoldTable type. The
''' default property CenterPoint lets the boiler-room code write Me(lengthUnit) to get the centre of
''' the body.
''' </summary>
Public Class ManifoldModel : Inherits Model
#Region "Constructor"
    ''' <summary>
    ''' Leaves the table unset, so ManifoldTable must be assigned before any member that switches on
    ''' ManifoldType is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' SortNo is one-based: SortNo 1 inserts at index 0 of table.Models and shifts later models
    ''' down. This constructor does not assign ManifoldTable itself. Without a table the model only
    ''' gets its name.
    ''' </summary>
    Public Sub New(SortNo As Integer, Name As String, Optional table As ManifoldTable = Nothing)
        MyBase.New(Name)
        If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
    End Sub
#End Region 'Constructor 

#Region "Table"
    ''' <summary>
    ''' Option Strict Off lets this typed wrapper read and write the base [Table] without explicit
    ''' casts. Nearly every member below dereferences it, so it must not be Nothing.
    ''' </summary>
    Public Property ManifoldTable As ManifoldTable
        Get
            Return [Table]
        End Get
        Set(value As ManifoldTable)
            [Table] = value
        End Set
    End Property
#End Region 'Table

#Region "Connections"
#Region "Sizes"
    ''' <summary>
    ''' For a boiler room the stored primary ports alternate supply and return, so the main count is
    ''' half the list: 6 ports give 3. The Double quotient is converted implicitly with
    ''' round-half-to-even, so 5 ports give 2.5 and then 2. A custom-made manifold has two main
    ''' connections only with ports on both header sides. Apartment and sanitary manifolds fall to
    ''' Case Else and report 2.
    ''' </summary>
    Public ReadOnly Property MainPortsNo As Integer
        Get
            Select Case ManifoldTable.ManifoldType
                Case TypeOfManifold.BoilerRoomManifold
                    Return PrimaryPorts.Count / 2
                Case TypeOfManifold.CustomMadeManifold
                    Select Case ManifoldTable.PrimaryPortPosition
                        Case CustomManifoldPrimaryPortPosition.HeaderBothSides
                            Return 2
                        Case Else
                            Return 1
                    End Select
                Case Else
                    Return 2
            End Select
        End Get
    End Property

#Region "Ports"
    ''' <summary>
    ''' Port1 is the single ModelConnection handed to every flat-manifold primary port (apartment,
    ''' sanitary and custom-made) and to the sketchers. Boiler-room primary ports use the entries of
    ''' PrimaryPorts instead. Its constructor arguments are used as they stand, with a female thread
    ''' in ISO 228 units.
    ''' </summary>
    Public Property Port1 As New ModelConnection(ModelConnection.Sides.Axis, 0, 0, 0, 8,
                                                 ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Female)

    ''' <summary>
    ''' Port2 is the ModelConnection given to every flat-manifold secondary port and to the 3D
    ''' sketchers, with a male thread.
    ''' </summary>
    Public Property Port2 As New ModelConnection(ModelConnection.Sides.Axis, 0, 0, 0, 7,
                                                 ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Male)

    ''' <summary>
    ''' Backing store for Ports when the count is entered by hand; the constructor arguments are
    ''' passed to TInteger as they stand.
    ''' </summary>
    Private _Ports As New TInteger(2, , "N0", 1, 30)
    ''' <summary>
    ''' Custom-made, apartment and sanitary manifolds return the stored count. A boiler room derives
    ''' it from SecondaryPorts as supply/return pairs, so 8 entries give 4. In that case the setter
    ''' still stores the value, but the getter never returns it. The secondary builders loop from 1
    ''' to this value, so 0 or less produces no secondary ports.
    ''' </summary>
    Public Property Ports() As Integer
        Get
            Select Case ManifoldTable.ManifoldType
                Case TypeOfManifold.CustomMadeManifold,
                    TypeOfManifold.ApartmentManifold,
                    TypeOfManifold.SanitaryManifold
                    Return _Ports.Value
                Case Else
                    Return SecondaryPorts.Count / 2
            End Select
        End Get
        Set(value As Integer)
            _Ports.Value = value
        End Set
    End Property

#Region "Primary Ports"
    ''' <summary>
    ''' The property returns this same list instance, so callers add or remove ModelConnections in
    ''' place. The boiler-room builders read it as consecutive supply/return pairs.
    ''' </summary>
    Private _PrimaryPorts As New TList(Of ModelConnection)
    Public ReadOnly Property PrimaryPorts As ExtendedList(Of ModelConnection)
        Get
            Return _PrimaryPorts
        End Get
    End Property

    ''' <summary>
    ''' Builds a table of lambdas on each call and invokes only the one for the current
    ''' ManifoldType, so each kind receives just the arguments it needs. For example, apartment
    ''' ignores lengthUnit and NoOfHeaders, and only sanitary uses noOfMissingHotPorts. A
    ''' ManifoldType with no entry makes the Dictionary indexer throw KeyNotFoundException.
    ''' </summary>
    Public Function PrimaryConnectionPorts(lengthUnit As Integer, Optional noOfMissingHotPorts As Integer = 0, Optional NoOfHeaders As ManifoldNoOfHeaders = ManifoldNoOfHeaders.Both,
                                    Optional ByVal InletArrowColor As Color = Nothing,
                                    Optional ByVal OutletArrowColor As Color = Nothing, Optional ByVal IsSanitary As Boolean = False) As IEnumerable(Of ConnectionPort)


        Dim FuncDictionary As New Dictionary(Of TypeOfManifold, Func(Of IEnumerable(Of ConnectionPort)))
        FuncDictionary.Add(TypeOfManifold.ApartmentManifold, Function() GetApartmentManifoldPrimaryPorts(InletArrowColor, OutletArrowColor))
        FuncDictionary.Add(TypeOfManifold.BoilerRoomManifold, Function() GetBoilerRoomManifoldPrimaryPorts(lengthUnit, InletArrowColor, OutletArrowColor))
        FuncDictionary.Add(TypeOfManifold.CustomMadeManifold, Function() GetCustomMadeManifoldPrimaryPorts(InletArrowColor, OutletArrowColor, IsSanitary, NoOfHeaders))
        FuncDictionary.Add(TypeOfManifold.SanitaryManifold, Function() GetSanitaryManifoldPrimaryPorts(lengthUnit, noOfMissingHotPorts, InletArrowColor, OutletArrowColor))
        Return FuncDictionary(ManifoldTable.ManifoldType).Invoke

    End Function

    Private Function GetApartmentManifoldPrimaryPorts(InletArrowColor As Color, OutletArrowColor As Color) As IEnumerable(Of ConnectionPort)
        Dim connectionpoints As New ExtendedList(Of ConnectionPort)

        Dim coord As New Point(0, 0)

        ' An omitted colour arrives as Nothing, which is Color.Empty for this structure. The
        ' comparison then falls back to red for supply and blue for return. Passing Color.Empty
        ' explicitly also gets these defaults.
        Dim ArrowInletColor As Color = If(InletArrowColor <> Nothing, InletArrowColor, Color.Red)
        Dim ArrowOutletColor As Color = If(OutletArrowColor <> Nothing, OutletArrowColor, Color.Blue)
        ' The upper header lies half of L10 above the origin and the lower header half below. The
        ' right-hand ends are L0 + L12 (that is, L0_tot) along. With the default DIM_L10 of 50 mm
        ' the headers sit 0.025 m either side.
        Dim pHead_1 As Point = coord.PolarUp(L10 / 2)
        Dim pHead_2 As Point = pHead_1.PolarRight(L0 + L12)
        Dim pHead_3 As Point = coord.PolarDown(L10 / 2)
        Dim pHead_4 As Point = pHead_3
        pHead_4.Z = pHead_3.Z - L9
        Dim pHead_5 As Point = pHead_3.PolarRight(L0 + L12)
        ' P1 is the supply inlet at the left end of the upper header. Its second line point, one
        ' unit away, sets the port direction.
        Dim P1 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pHead_1, pHead_1.PolarRight(1), ""), Port1,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                   PipeRunningFluid.HeatingWaterSupply, ArrowInletColor, "P1", Nothing, Nothing)
        ' The return outlet at the left end of the lower header receives P1 in its constructor.
        ' P1.Pair can only be assigned afterwards because P1 had to exist first.
        Dim PR1 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pHead_3, pHead_3.Polar(0, -1), ""), Port1,
                                   ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                   PipeRunningFluid.HeatingWaterReturn, ArrowOutletColor, "PR1", P1, Nothing)

        P1.Pair = PR1

        ' Ports are listed left pair first, supply before return: P1, PR1, P2, PR2.
        connectionpoints.Add(P1)
        connectionpoints.Add(PR1)

        ' The right-end pair follows the same pattern. Here the upper port's direction uses
        ' Polar(0, -1) and the lower one's uses PolarRight(1), the reverse of the left end.
        Dim P2 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pHead_2, pHead_2.Polar(0, -1), ""), Port1,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                   PipeRunningFluid.HeatingWaterSupply, ArrowInletColor, "P2", Nothing, Nothing)

        Dim PR2 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pHead_5, pHead_5.PolarRight(1), ""), Port1,
                                   ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                   PipeRunningFluid.HeatingWaterReturn, ArrowOutletColor, "PR2", P2, Nothing)
        P2.Pair = PR2
        connectionpoints.Add(P2)
        connectionpoints.Add(PR2)

        Return connectionpoints

    End Function

    ''' <summary>
    ''' The upper header carries hot water and the lower one cold. Both feed into the manifold, so
    ''' every primary port is an Inlet. The hot header can be shorter than the cold one.
    ''' </summary>
    Private Function GetSanitaryManifoldPrimaryPorts(lenUnit As Integer, noOfMissingHotPorts As Integer, InletArrowColor As Color, OutletArrowColor As Color) As IEnumerable(Of ConnectionPort)
        Dim connectionpoints As New List(Of ConnectionPort)
        Dim coord As New Point(0, 0)
        Dim ArrowInletColor As Color = If(InletArrowColor <> Nothing, InletArrowColor, Color.Red)
        Dim ArrowOutletColor As Color = If(OutletArrowColor <> Nothing, OutletArrowColor, Color.Blue)
        Dim pHead_1 As Point = coord.PolarUp(L10 / 2)
        ' The hot header loses one secondary spacing per missing hot port. With DIM_L0 200 mm, L12
        ' 0, L3 0.05 and one missing port, the hot right end sits at 0.15 m while the cold right
        ' end stays at 0.2 m.
        Dim pHead_2 As Point = pHead_1.PolarRight(L0_tot - noOfMissingHotPorts * L3)
        Dim pHead_3 As Point = coord.PolarDown(L10 / 2)
        Dim pHead_4 As Point = pHead_3
        pHead_4.Z = pHead_3.Z - L9
        Dim pHead_5 As Point = pHead_3.PolarRight(L0_tot)

        ' Left-end ports point with PolarRight and right-end ports with PolarLeft, so each end's
        ' direction vector faces along its header.
        Dim P1 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pHead_1, pHead_1.PolarRight(1), ""), Port1,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                   PipeRunningFluid.DomesticHotWater, ArrowInletColor, "Primary Port 1 Hot Inlet", Nothing, Nothing)
        Dim PR1 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pHead_3, pHead_3.PolarRight(1), ""), Port1,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                   PipeRunningFluid.DomesticColdWater, ArrowOutletColor, "Primary Port 2 Cold Inlet", P1, Nothing)

        P1.Pair = PR1

        Dim P2 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pHead_2, pHead_2.PolarLeft(1), ""), Port1,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                   PipeRunningFluid.DomesticHotWater, ArrowInletColor, "Primary Port 3 Hot Inlet", Nothing, Nothing)

        Dim PR2 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pHead_5, pHead_5.PolarLeft(1), ""), Port1,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                   PipeRunningFluid.DomesticColdWater, ArrowOutletColor, "Primary Port 4 Cold Inlet", P2, Nothing)

        P2.Pair = PR2

        ' Returns a fixed four-element array in the order hot left, cold left, hot right, cold
        ' right. Only the left and right pairs are linked through Pair.
        Return {P1, PR1, P2, PR2}

    End Function

    ''' <summary>
    ''' Which of up to four ports exist depends on ManifoldTable.PrimaryPortPosition and
    ''' NoOfHeaders. The header midpoints pHead_0 and pHead_6 are used only by HeaderMiddleAlong.
    ''' </summary>
    Private Function GetCustomMadeManifoldPrimaryPorts(InletArrowColor As Color, OutletArrowColor As Color, IsSanitary As Boolean, NoOfHeaders As ManifoldNoOfHeaders) As ExtendedList(Of ConnectionPort)
        Dim connectionpoints As New ExtendedList(Of ConnectionPort)
        Dim coord As New Point(0, 0)
        Dim ArrowInletColor As Color = If(InletArrowColor <> Nothing, InletArrowColor, Color.Red)
        Dim ArrowOutletColor As Color = If(OutletArrowColor <> Nothing, OutletArrowColor, Color.Blue)
        Dim pHead_1 As Point = coord.PolarUp(L10 / 2)
        Dim pHead_2 As Point = pHead_1.PolarRight(L0 + L12)
        Dim pHead_0 As Point = pHead_1.Middle(pHead_2)
        Dim pHead_3 As Point = coord.PolarDown(L10 / 2)
        Dim pHead_4 As Point = pHead_3
        pHead_4.Z = pHead_3.Z - L9
        Dim pHead_5 As Point = pHead_3.PolarRight(L0 + L12)
        Dim pHead_6 As Point = pHead_3.Middle(pHead_5)

        Dim P1 As ConnectionPort = Nothing
        Dim PR1 As ConnectionPort = Nothing

        Dim P2 As ConnectionPort = Nothing
        Dim PR2 As ConnectionPort = Nothing

        ' IsSanitary switches the fluids and the return-side direction. Sanitary cold water enters
        ' as an Inlet, while heating return water leaves as an Outlet. Supply-side ports are
        ' always Inlet.
        Dim inPort As PipeRunningFluid = If(IsSanitary, PipeRunningFluid.DomesticHotWater, PipeRunningFluid.HeatingWaterSupply)
        Dim outPort As PipeRunningFluid = If(IsSanitary, PipeRunningFluid.DomesticColdWater, PipeRunningFluid.HeatingWaterReturn)
        Dim connectionType As ConnectionPort.ConnectionTypes = ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts
        Dim outStyle As ModelConnection.Directions = If(IsSanitary, ModelConnection.Directions.Inlet, ModelConnection.Directions.Outlet)

        ' A PrimaryPortPosition not matched below leaves all four variables Nothing, and the
        ' method returns an empty list.
        Select Case ManifoldTable.PrimaryPortPosition
            Case CustomManifoldPrimaryPortPosition.HeaderLeftSide
                ' Upper-header ports are built for Both or OneForHotWater, and lower-header ports
                ' for Both or OneForColdWater. The same test repeats in every case.
                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater Then
                    Dim l1 As New Geometry.Line(pHead_1, pHead_1.PolarRight(1), "")
                    P1 = New ConnectionPort(l1, Me.Port1,
                                ModelConnection.Directions.Inlet, connectionType, inPort, ArrowInletColor,
                                "P1", Nothing, Nothing)
                End If

                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater Then
                    ' At the left side, the lower port's direction depends on IsSanitary:
                    ' PolarRight(1) for sanitary, Polar(0, -1) for heating.
                    Dim l2 As Geometry.Line = If(IsSanitary,
                                                 New Geometry.Line(pHead_3, pHead_3.PolarRight(1), ""),
                                                 New Geometry.Line(pHead_3, pHead_3.Polar(0, -1), ""))
                    PR1 = New ConnectionPort(l2, Me.Port1,
                                outStyle, connectionType, outPort, ArrowOutletColor,
                                "PR1", P1, Nothing)
                End If

            ' Right-side ports are kept in the P1 and PR1 variables but labelled "P2" and "PR2".
            ' The result therefore has at most two entries, and the labels show which header end
            ' each port is at.
            Case CustomManifoldPrimaryPortPosition.HeaderRightSide
                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater Then
                    Dim l2 As New Geometry.Line(pHead_2, pHead_2.Polar(0, -1), "")
                    P1 = New ConnectionPort(l2, Me.Port1,
                                ModelConnection.Directions.Inlet, connectionType, inPort, ArrowInletColor,
                                "P2", Nothing, Nothing)
                End If

                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater Then
                    ' At the right side, the lower port points with PolarLeft for sanitary and
                    ' PolarRight for heating.
                    Dim l1 As Geometry.Line = If(IsSanitary,
                                                 New Geometry.Line(pHead_5, pHead_5.PolarLeft(1), ""),
                                                 New Geometry.Line(pHead_5, pHead_5.PolarRight(1), ""))
                    PR1 = New ConnectionPort(l1, Me.Port1,
                                outStyle, connectionType, outPort, ArrowOutletColor,
                                "PR2", P1, Nothing)
                End If

            ' This is the only position that can yield four ports: P1/PR1 at the left ends and
            ' P2/PR2 at the right ends. Here the direction vectors do not depend on IsSanitary.
            Case CustomManifoldPrimaryPortPosition.HeaderBothSides
                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater Then
                    Dim l2 As New Geometry.Line(pHead_1, pHead_1.PolarRight(1), "")
                    P1 = New ConnectionPort(l2, Me.Port1,
                                ModelConnection.Directions.Inlet, connectionType, inPort, ArrowInletColor,
                                "P1", Nothing, Nothing)
                End If

                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater Then
                    Dim l1 As New Geometry.Line(pHead_3, pHead_3.Polar(0, -1), "")
                    PR1 = New ConnectionPort(l1, Me.Port1,
                                outStyle, connectionType, outPort, ArrowOutletColor,
                                "PR1", P1, Nothing)
                End If

                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater Then
                    Dim l4 As New Geometry.Line(pHead_2, pHead_2.Polar(0, -1), "")
                    P2 = New ConnectionPort(l4, Me.Port1,
                                ModelConnection.Directions.Inlet, connectionType, inPort, ArrowInletColor,
                                "P2", Nothing, Nothing)
                End If

                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater Then
                    Dim l3 As New Geometry.Line(pHead_5, pHead_5.PolarRight(1), "")
                    PR2 = New ConnectionPort(l3, Me.Port1,
                                outStyle, connectionType, outPort, ArrowOutletColor,
                                "PR2", P2, Nothing)
                End If

            ' Ports sit at the header midpoints with direction vectors one unit along Z: the
            ' supply points up, the return down. With L0 + L12 = 0.2 m, both are at X 0.1 m.
            Case CustomManifoldPrimaryPortPosition.HeaderMiddleAlong
                Dim ptInletArrow As New Geometry.Point(pHead_0.X, pHead_0.Y, pHead_0.Z + 1, -1, -1)
                Dim ptOutletArrow As New Geometry.Point(pHead_6.X, pHead_6.Y, pHead_6.Z - 1, -1, -1)

                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater Then
                    Dim l3 As New Geometry.Line(pHead_0, ptInletArrow, "")
                    P1 = New ConnectionPort(l3, Me.Port1,
                                                   ModelConnection.Directions.Inlet, connectionType, inPort, ArrowInletColor,
                                                   "P1", Nothing, Nothing)
                End If

                If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater Then
                    Dim l4 As New Geometry.Line(pHead_6, ptOutletArrow, "")
                    PR1 = New ConnectionPort(l4, Me.Port1,
                                outStyle, connectionType, outPort, ArrowOutletColor,
                                "PR1", P1, Nothing)
                End If

        End Select

        ' Only the ports that were created are added, keeping the order P1, PR1, P2, PR2. For
        ' example, HeaderBothSides with OneForHotWater returns just P1 and P2.
        If P1 IsNot Nothing Then connectionpoints.Add(P1)
        If PR1 IsNot Nothing Then connectionpoints.Add(PR1)

        If P2 IsNot Nothing Then connectionpoints.Add(P2)
        If PR2 IsNot Nothing Then connectionpoints.Add(PR2)

        ' Pair is set only when both ends exist, so a single-header manifold returns unpaired
        ' ports. PR1 may also have received Nothing as P1 in its constructor.
        If P1 IsNot Nothing AndAlso PR1 IsNot Nothing Then P1.Pair = PR1

        If P2 IsNot Nothing AndAlso PR2 IsNot Nothing Then P2.Pair = PR2

        Return connectionpoints

    End Function

    ''' <summary>
    ''' Boiler-room ports come from the stored ModelConnections rather than from computed header
    ''' points. Each vector is taken on the body surface around CenterPoint, using the same box as
    ''' the 3D body: length L0 - L12, height L2, depth 2 × L1.
    ''' </summary>
    Private Function GetBoilerRoomManifoldPrimaryPorts(lengthUnit As Integer, InletArrowColor As Color, OutletArrowColor As Color) As ExtendedList(Of ConnectionPort)
        Dim connectionpoints As New ExtendedList(Of ConnectionPort)
        Dim L1_M As Double = L0 - L12
        Dim L1_H As Double = L2
        Dim L1_DS As Double = L1 * 2

        Dim ArrowInletColor As Color = If(InletArrowColor <> Nothing, InletArrowColor, Color.Red)
        Dim ArrowOutletColor As Color = If(OutletArrowColor <> Nothing, OutletArrowColor, Color.Blue)

        Dim c As Integer = 1
        ' Even indices are supply and the next index is return. The loop stops at Count - 2, so
        ' with an odd count the last entry never becomes a port: 5 entries give i = 0 and 2,
        ' producing P1/PR1 and P2/PR2. An empty list returns an empty result.
        For i = 0 To PrimaryPorts.Count - 2 Step 2
            Dim p1 As ModelConnection = PrimaryPorts(i)
            Dim l As VelmeMex.Geometry.Line = p1.GetVectorOnSurface(Me(lengthUnit), 0, L1_M, L1_H, L1_DS, ModelConnection.Directions.Inlet)

            Dim P1_Con As New ConnectionPort(
                                   l, p1,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts,
                                   PipeRunningFluid.HeatingWaterSupply, ArrowInletColor, "P" + c.ToString, Nothing, Nothing)
            connectionpoints.Add(P1_Con)

            Dim p2 As ModelConnection = PrimaryPorts(i + 1)
            l = p2.GetVectorOnSurface(Me(lengthUnit), 0, L1_M, L1_H, L1_DS, ModelConnection.Directions.Outlet)
            Dim P2_Con As New ConnectionPort(
                                   l, p2,
                                   ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts,
                                   PipeRunningFluid.HeatingWaterReturn, ArrowOutletColor, "PR" + c.ToString, Nothing, Nothing)

            connectionpoints.Add(P2_Con)

            ' Both ends are linked explicitly, and c numbers the pairs from 1 in list order.
            P1_Con.Pair = P2_Con
            P2_Con.Pair = P1_Con
            c += 1
        Next

        Return connectionpoints
    End Function

#End Region 'Primary Ports

#Region "Secondary Ports"
    ''' <summary>
    ''' The same list instance is returned by SecondaryPorts. The boiler-room secondary builder and
    ''' the Ports getter read it as supply/return pairs.
    ''' </summary>
    Private _SecondaryPorts As New TList(Of ModelConnection)
    Public ReadOnly Property SecondaryPorts As ExtendedList(Of ModelConnection)
        Get
            Return _SecondaryPorts
        End Get
    End Property

    ''' <summary>
    ''' Every builder shares one six-parameter signature so AddressOf can store it in a single Func
    ''' type, and each builder reads only the arguments it needs. A ManifoldType with no entry
    ''' throws KeyNotFoundException, as in PrimaryConnectionPorts.
    ''' </summary>
    Public Function SecondaryConnectionPorts(lengthUnit As Integer, NoOfMissingHotPorts As Integer, NoofHeaders As ManifoldNoOfHeaders,
                                    Optional ByVal InletArrowColor As Color = Nothing,
                                    Optional ByVal OutletArrowColor As Color = Nothing, Optional ByVal IsSanitary As Boolean = False) As IEnumerable(Of ConnectionPort)

        Dim FuncDictionary As New Dictionary(Of TypeOfManifold,
                                             Func(Of Integer, Integer, ManifoldNoOfHeaders, Color, Color, Boolean, IEnumerable(Of ConnectionPort)))
        FuncDictionary.Add(TypeOfManifold.ApartmentManifold, AddressOf GetApartmentManifoldSecondaryPorts)
        FuncDictionary.Add(TypeOfManifold.BoilerRoomManifold, AddressOf GetBoilerRoomManifoldSecondaryPorts)
        FuncDictionary.Add(TypeOfManifold.CustomMadeManifold, AddressOf GetCustomMadeManifoldSecondaryPorts)
        FuncDictionary.Add(TypeOfManifold.SanitaryManifold, AddressOf GetSanitaryManifoldSecondaryPorts)
        Return FuncDictionary(ManifoldTable.ManifoldType).Invoke(lengthUnit, NoOfMissingHotPorts, NoofHeaders, InletArrowColor, OutletArrowColor, IsSanitary)
    End Function

    ''' <summary>
    ''' Creates one supply outlet on the upper header and one return inlet on the lower header for
    ''' each position from 1 to Ports, and pairs them. The upper start point drops by L1/2 + L5 in
    ''' Z, and the lower one drops a further L9.
    ''' </summary>
    Private Function GetApartmentManifoldSecondaryPorts(lenUnit As Integer, dummy As Integer, NoofHeaders As ManifoldNoOfHeaders,
                                    InletArrowColor As Color, OutletArrowColor As Color, IsSanitary As Boolean) As IEnumerable(Of ConnectionPort)
        Dim connectionPoints As New ExtendedList(Of ConnectionPort)
        Dim i As Integer

        Dim ArrowInletColor As Color = If(InletArrowColor <> Nothing, InletArrowColor, Color.Red)
        Dim ArrowOutletColor As Color = If(OutletArrowColor <> Nothing, OutletArrowColor, Color.Blue)

        Dim coord As New Point(0, 0)
        Dim pHead_1 As Point = coord.PolarUp(L10 / 2)
        pHead_1.Z -= L1 / 2 + L5
        Dim pHead_2 As Point = coord.PolarDown(L10 / 2)
        pHead_2.Z -= L9 + L1 / 2 + L5

        ' Position i lies L4 + L12 + (i - 1) × L3 along. With DIM_L4 25, L12 0 and DIM_L3 50,
        ' positions 1 to 3 fall at 0.025, 0.075 and 0.125 m. The supply vector points down in Z
        ' and the return vector up.
        For i = 1 To Ports
            Dim pp1 As Point = pHead_1.PolarRight(L4 + L12 + (i - 1) * L3)
            Dim pp1Arr As New Point(pp1.X, pp1.Y, pp1.Z - 1, -1, -1)
            Dim P1 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pp1, pp1Arr, ""), Port2,
                                    ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                                    PipeRunningFluid.HeatingWaterSupply, ArrowInletColor, "S" & i.ToString, Nothing, Nothing)
            connectionPoints.Add(P1)

            pp1 = pHead_2.PolarRight(L4 + L12 + (i - 1) * L3)
            pp1Arr = New Point(pp1.X, pp1.Y, pp1.Z + 1, -1, -1)
            Dim PR1 As New ConnectionPort(
                                   New VelmeMex.Geometry.Line(pp1, pp1Arr, ""), Port2,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                                   PipeRunningFluid.HeatingWaterReturn, ArrowOutletColor, "SR" & i.ToString, P1, Nothing)
            connectionPoints.Add(PR1)

            ' Only the supply port's Pair is assigned here. The return port receives P1 through
            ' its constructor.
            P1.Pair = PR1
        Next

        Return connectionPoints
    End Function

    ''' <summary>
    ''' Every position gets a cold outlet, but only the first Ports - noOfMissingHotPorts positions
    ''' get a hot one. All ports are Outlets pointing down in Z, and none are paired.
    ''' </summary>
    Private Function GetSanitaryManifoldSecondaryPorts(lenUnit As Integer, noOfMissingHotPorts As Integer, NoofHeaders As ManifoldNoOfHeaders,
                                    InletArrowColor As Color, OutletArrowColor As Color, IsSanitary As Boolean) As IEnumerable(Of ConnectionPort)
        Dim connectionPoints As New List(Of ConnectionPort)
        Dim i As Integer

        Dim coord As New Point(0, 0)
        Dim ArrowInletColor As Color = If(InletArrowColor <> Nothing, InletArrowColor, Color.Red)
        Dim ArrowOutletColor As Color = If(OutletArrowColor <> Nothing, OutletArrowColor, Color.Blue)
        Dim pHead_1 As Point = coord.PolarUp(L10 / 2)
        Dim pHead_2 As Point = coord.PolarDown(L10 / 2)
        pHead_1.Z -= L1 / 2 + L5
        pHead_2.Z -= L9 + L1 / 2 + L5


        ' j numbers hot and cold outlets in one running sequence. With Ports 3 and one missing
        ' port: position 1 gives hot 1 and cold 2, position 2 gives hot 3 and cold 4, and position
        ' 3 gives only cold 5. The missing hot positions are the right-most ones, matching the
        ' shortened hot header.
        Dim j As Integer = 1
        For i = 1 To Ports
            Dim pp1 As Point = pHead_1.PolarRight(L4 + L12 + (i - 1) * L3)
            Dim pp1Arr As New Point(pp1.X, pp1.Y, pp1.Z - 1, -1, -1)
            If i <= Ports - noOfMissingHotPorts Then
                Dim P1 As New ConnectionPort(
                                       New VelmeMex.Geometry.Line(pp1, pp1Arr, ""), Port2,
                                        ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                                        PipeRunningFluid.DomesticHotWater, ArrowInletColor, $"Secondary Port {j} Hot Outlet", Nothing, Nothing)
                j += 1
                connectionPoints.Add(P1)
            End If

            pp1 = pHead_2.PolarRight(L4 + L12 + (i - 1) * L3)
            pp1Arr = New Point(pp1.X, pp1.Y, pp1.Z - 1, -1, -1)
            Dim PR1 As New ConnectionPort(
                                       New VelmeMex.Geometry.Line(pp1, pp1Arr, ""), Port2,
                                        ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                                        PipeRunningFluid.DomesticColdWater, ArrowOutletColor, $"Secondary Port {j} Cold Outlet", Nothing, Nothing)
            j += 1
            connectionPoints.Add(PR1)
        Next

        Return connectionPoints
    End Function

    ''' <summary>
    ''' Secondary ports point up or down according to ManifoldTable.SecondaryPortDirection, and
    ''' ports are created only on the headers that NoOfHeaders includes.
    ''' </summary>
    Private Function GetCustomMadeManifoldSecondaryPorts(lenUnit As Integer, dummy As Integer,
                                                         NoofHeaders As ManifoldNoOfHeaders,
                                    InletArrowColor As Color, OutletArrowColor As Color, IsSanitary As Boolean) As IEnumerable(Of ConnectionPort)
        Dim connectionPoints As New ExtendedList(Of ConnectionPort)

        Dim coord As New Point(0, 0)
        Dim ArrowInletColor As Color = If(InletArrowColor <> Nothing, InletArrowColor, Color.Red)
        Dim ArrowOutletColor As Color = If(OutletArrowColor <> Nothing, OutletArrowColor, Color.Blue)
        Dim inPort As PipeRunningFluid = If(IsSanitary, PipeRunningFluid.DomesticHotWater, PipeRunningFluid.HeatingWaterSupply)
        Dim outPort As PipeRunningFluid = If(IsSanitary, PipeRunningFluid.DomesticColdWater, PipeRunningFluid.HeatingWaterReturn)
        Dim pHead_1 As Point = coord.PolarUp(L10 / 2)
        Dim pHead_2 As Point = coord.PolarDown(L10 / 2)
        ' Going down lowers the upper header by L5 and the lower header by L9 + L5. Otherwise the
        ' upper header rises by L5 and the lower one moves by L5 - L9. With L5 0.025 and L9 0.213,
        ' that gives -0.025 and -0.238 going down, or +0.025 and -0.188 going up.
        If Me.ManifoldTable.SecondaryPortDirection = CustomManifoldSecondaryPortDirection.DownWards Then
            pHead_1.Z -= L5
            pHead_2.Z -= L9 + L5
        Else
            pHead_1.Z += L5
            pHead_2.Z += -L9 + L5
        End If

        For i = 1 To Ports
            ' Unlike the apartment layout, no L12 is added to the X offset here: position i is at
            ' L4 + (i - 1) × L3. dir is -1 or +1 and sets the one-unit direction along Z.
            Dim pp1 As Point = pHead_1.PolarRight(L4 + (i - 1) * L3)
            Dim dir As Double = If(Me.ManifoldTable.SecondaryPortDirection = CustomManifoldSecondaryPortDirection.DownWards, -1, 1)
            Dim pp1Arr As New Point(pp1.X, pp1.Y, pp1.Z + dir, -1, -1)
            Dim P1 As ConnectionPort = Nothing
            If NoofHeaders = ManifoldNoOfHeaders.Both Or NoofHeaders = ManifoldNoOfHeaders.OneForHotWater Then
                P1 = New ConnectionPort(
                                       New VelmeMex.Geometry.Line(pp1, pp1Arr, ""), Port2,
                                        ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                                        inPort, ArrowInletColor, $"S{i}", Nothing, Nothing)
                connectionPoints.Add(P1)
            End If

            pp1 = pHead_2.PolarRight(L4 + (i - 1) * L3)
            pp1Arr = New Point(pp1.X, pp1.Y, pp1.Z + dir, -1, -1)
            Dim PR1 As ConnectionPort = Nothing
            If NoofHeaders = ManifoldNoOfHeaders.Both Or NoofHeaders = ManifoldNoOfHeaders.OneForColdWater Then
                ' For sanitary, both ports are Outlets. For heating, the return port is an Inlet.
                ' Pair is set only when both headers produced a port at this position.
                PR1 = New ConnectionPort(
                                       New VelmeMex.Geometry.Line(pp1, pp1Arr, ""), Port2,
                                        If(IsSanitary, ModelConnection.Directions.Outlet, ModelConnection.Directions.Inlet),
                                        ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                                        outPort, ArrowOutletColor, $"SR{i}", P1, Nothing)
                connectionPoints.Add(PR1)
            End If
            If PR1 IsNot Nothing AndAlso P1 IsNot Nothing Then P1.Pair = PR1
        Next

        Return connectionPoints

    End Function

    ''' <summary>
    ''' Mirrors the boiler-room primary builder with reversed directions: even entries become supply
    ''' Outlets "S" and odd entries become return Inlets "SR". Pairing, the trailing-odd rule and
    ''' the surface box are the same.
    ''' </summary>
    Private Function GetBoilerRoomManifoldSecondaryPorts(lenUnit As Integer, dummy As Integer,
                                                         NoofHeaders As ManifoldNoOfHeaders,
                                    InletArrowColor As Color, OutletArrowColor As Color, IsSanitary As Boolean) As IEnumerable(Of ConnectionPort)
        Dim connectionPoints As New ExtendedList(Of ConnectionPort)
        Dim L1_M As Double = L0 - L12
        Dim L1_H As Double = L2
        Dim L1_DS As Double = L1 * 2

        Dim ArrowInletColor As Color = If(InletArrowColor <> Nothing, InletArrowColor, Color.Red)
        Dim ArrowOutletColor As Color = If(OutletArrowColor <> Nothing, OutletArrowColor, Color.Blue)

        Dim c As Integer = 1
        For i = 0 To SecondaryPorts.Count - 2 Step 2
            Dim s1 As ModelConnection = SecondaryPorts(i)
            Dim l As VelmeMex.Geometry.Line = s1.GetVectorOnSurface(Me(lenUnit), 0, L1_M, L1_H, L1_DS, ModelConnection.Directions.Outlet)

            Dim S1_Con As New ConnectionPort(
                                   l, s1,
                                   ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.MainManifold_SecondaryPorts,
                                   PipeRunningFluid.HeatingWaterSupply, ArrowInletColor, "S" + c.ToString, Nothing, Nothing)
            connectionPoints.Add(S1_Con)

            Dim s2 As ModelConnection = SecondaryPorts(i + 1)
            l = s2.GetVectorOnSurface(Me(lenUnit), 0, L1_M, L1_H, L1_DS, ModelConnection.Directions.Inlet)
            Dim S2_Con As New ConnectionPort(
                                   l, s2,
                                   ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.MainManifold_SecondaryPorts,
                                   PipeRunningFluid.HeatingWaterReturn, ArrowOutletColor, "SR" + c.ToString, Nothing, Nothing)

            connectionPoints.Add(S2_Con)

            S1_Con.Pair = S2_Con
            S2_Con.Pair = S1_Con

            c += 1
        Next

        Return connectionPoints
    End Function

#End Region 'Secondary Ports

#End Region 'Ports
#End Region 'Sizes
#End Region 'Connections

#Region "Dimensions"

    ''' <summary>
    ''' Backing store for DIM_L0. Its constructor arguments are passed to TDoubleU as they stand.
    ''' The getter reads it back only for a boiler room.
    ''' </summary>
    Private ReadOnly _DIM_L0 As New TDoubleU(100, 2001, "L0", "N1")
    ''' <summary>
    ''' Length of first header (in mm)
    ''' </summary>
    Public Property DIM_L0() As Double
        Get
            ' Starts at 0, so a ManifoldType not listed below reports a length of 0.
            Dim l0 As Double = 0
            Select Case ManifoldTable.ManifoldType
                Case TypeOfManifold.SanitaryManifold,
                     TypeOfManifold.CustomMadeManifold
                    ' For sanitary and custom-made manifolds the header length follows the
                    ' secondary layout. With Ports 4, DIM_L4 25, DIM_L3 50 and DIM_L13 25, it is
                    ' 25 + 3 × 50 + 25 = 200 mm.
                    l0 = DIM_L4 + (Ports - 1) * DIM_L3 + DIM_L13
                Case TypeOfManifold.ApartmentManifold
                    ' An air vent on the right (or on both sides) adds one more spacing, so the
                    ' same example gives 250 mm.
                    Select Case ManifoldTable.AirVentValves
                        Case ManifoldAirVentValve.Right, ManifoldAirVentValve.Both
                            l0 = DIM_L4 + (Ports) * DIM_L3 + DIM_L13
                        Case Else
                            l0 = DIM_L4 + (Ports - 1) * DIM_L3 + DIM_L13
                    End Select
                Case TypeOfManifold.BoilerRoomManifold
                    l0 = _DIM_L0.Value
            End Select
            Return (l0)
        End Get

        Set(value As Double)
            ' The setter always writes the stored value, even for types whose getter computes the
            ' length instead.
            _DIM_L0.Value = value
        End Set
    End Property

    Public ReadOnly Property L0() As Double
        Get
            ' Converts millimetres to the metres used by all geometry: 200 mm gives 0.2. Every L
            ' property below follows the same rule.
            Return DIM_L0 / 1000
        End Get
    End Property

    'NOTES: L0_tot= L0 + L12, in figures L0_tot is used!
    Public ReadOnly Property L0_tot As Double
        Get
            ' Flat-manifold figures, right-end primary ports and bounding boxes use this full
            ' length. The boiler-room body instead uses L0 - L12.
            Return L0 + L12
        End Get
    End Property

    ''' <summary>
    ''' L1 sets half the boiler-room depth (2 × L1), the Z offset of CenterPoint and part of the
    ''' apartment secondary drop.
    ''' </summary>
    Private ReadOnly _DIM_L1 As New TDoubleU(42, 2001, "L1", "N1")
    ''' <summary>
    ''' Spacing between header centers (in mm)
    ''' </summary>
    Public Property DIM_L1() As Double
        Get
            Return _DIM_L1.Value
        End Get
        Set(value As Double)
            _DIM_L1.Value = value
        End Set
    End Property

    Public ReadOnly Property L1() As Double
        Get
            Return DIM_L1 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L2 is the height of header rectangles and port stubs in plan, the boiler-room body height,
    ''' and part of the bounding-box height.
    ''' </summary>
    Private ReadOnly _DIM_L2 As New TDoubleU(38, 2001, "L2", "N1")
    ''' <summary>
    ''' Spacing between secondary ports upper-lower header (in mm)
    ''' </summary>
    Public Property DIM_L2() As Double
        Get
            Return _DIM_L2.Value
        End Get

        Set(value As Double)
            _DIM_L2.Value = value
        End Set
    End Property

    Public ReadOnly Property L2() As Double
        Get
            Return DIM_L2 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L3 is the step between secondary positions and the amount removed from the hot header for
    ''' each missing hot port.
    ''' </summary>
    Private ReadOnly _DIM_L3 As New TDoubleU(50, 2001, "L3", "N1")
    ''' <summary>
    ''' Spacing between secondary ports left-right (in mm)
    ''' </summary>
    Public Property DIM_L3() As Double
        Get
            Return _DIM_L3.Value
        End Get
        Set(value As Double)
            _DIM_L3.Value = value
        End Set
    End Property

    Public ReadOnly Property L3() As Double
        Get
            Return DIM_L3 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L4 is the offset of the first secondary position from the header start. It also feeds the
    ''' derived L0.
    ''' </summary>
    Private ReadOnly _DIM_L4 As New TDoubleU(25, 2001, "L4", "N1")
    ''' <summary>
    '''  Distance from left-secondary port to the left section reducer (in mm)
    ''' </summary>
    Public Property DIM_L4() As Double
        Get
            Return _DIM_L4.Value
        End Get

        Set(value As Double)
            _DIM_L4.Value = value
        End Set
    End Property

    Public ReadOnly Property L4() As Double
        Get
            Return DIM_L4 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L5 is the Z offset applied to secondary port positions.
    ''' </summary>
    Private ReadOnly _DIM_L5 As New TDoubleU(25, 2001, "L5", "N1")
    ''' <summary>
    ''' Distance of the bottom of the header from the reducer’s axes (in mm)
    ''' </summary>
    Public Property DIM_L5() As Double
        Get
            Return _DIM_L5.Value
        End Get

        Set(value As Double)
            _DIM_L5.Value = value
        End Set
    End Property

    Public ReadOnly Property L5() As Double
        Get
            Return DIM_L5 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L6 and L7 are used here only as arguments to the 3D sketchers.
    ''' </summary>
    Private ReadOnly _DIM_L6 As New TDoubleU(40, 2001, "L6", "N1")
    ''' <summary>
    ''' Length of overlap of centers (only for the Manifold of the ΛMC line) (in mm)
    ''' </summary>
    Public Property DIM_L6() As Double
        Get
            Return _DIM_L6.Value
        End Get

        Set(value As Double)
            _DIM_L6.Value = value
        End Set
    End Property

    Public ReadOnly Property L6() As Double
        Get
            Return DIM_L6 / 1000
        End Get
    End Property

    Private ReadOnly _DIM_L7 As New TDoubleU(50, 2001, "L7", "N1")
    ''' <summary>
    ''' Length of section reducer (in mm)
    ''' </summary>
    Public Property DIM_L7() As Double
        Get
            Return _DIM_L7.Value
        End Get

        Set(value As Double)
            _DIM_L7.Value = value
        End Set
    End Property

    Public ReadOnly Property L7() As Double
        Get
            Return DIM_L7 / 1000
        End Get
    End Property

    Private ReadOnly _DIM_L8 As New TDoubleU(300, 2001, "L8", "N1")
    ''' <summary>
    ''' Circulation loop length (only for the Manifold of the Λ-line) (in mm)
    ''' </summary>
    Public Property DIM_L8() As Double
        Get
            Return _DIM_L8.Value
        End Get

        Set(value As Double)
            _DIM_L8.Value = value
        End Set
    End Property

    Public ReadOnly Property L8() As Double
        Get
            Return DIM_L8 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L9 moves lower-header secondary ports in Z and is also passed to the sketchers.
    ''' </summary>
    Private ReadOnly _DIM_L9 As New TDoubleU(213, 2001, "L9", "N1")
    ''' <summary>
    ''' Distance from the axis of the second manifold (in mm)
    ''' </summary>
    Public Property DIM_L9() As Double
        Get
            Return _DIM_L9.Value
        End Get

        Set(value As Double)
            _DIM_L9.Value = value
        End Set
    End Property

    Public ReadOnly Property L9() As Double
        Get
            Return DIM_L9 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L10 is the distance between the two header centres in plan, split half above and half below
    ''' the origin.
    ''' </summary>
    Private ReadOnly _DIM_L10 As New TDoubleU(50, 2001, "L10", "N1")
    ''' <summary>
    ''' Spacing of the centers of the two collectors (in mm)
    ''' </summary>
    Public Property DIM_L10() As Double
        Get
            Return _DIM_L10.Value
        End Get

        Set(value As Double)
            _DIM_L10.Value = value
        End Set
    End Property

    Public ReadOnly Property L10() As Double
        Get
            Return DIM_L10 / 1000
        End Get
    End Property

    Private ReadOnly _DIM_L11 As New TDoubleU(108, 2001, "L11", "N1")
    ''' <summary>
    ''' Length of the manifold (for the shut-off valve assembly) (in mm)
    ''' </summary>
    Public Property DIM_L11() As Double
        Get
            Return _DIM_L11.Value
        End Get

        Set(value As Double)
            _DIM_L11.Value = value
        End Set
    End Property

    Public ReadOnly Property L11() As Double
        Get
            Return DIM_L11 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L12 defaults to 0. It lengthens flat headers through L0_tot and shifts apartment secondary
    ''' ports, but it is subtracted from L0 for the boiler-room body.
    ''' </summary>
    Private ReadOnly _DIM_L12 As New TDoubleU(0, 2001, "L12", "N1")
    ''' <summary>
    ''' Supplementary length of a header (in mm)
    ''' </summary>
    Public Property DIM_L12() As Double
        Get
            Return _DIM_L12.Value
        End Get
        Set(value As Double)
            _DIM_L12.Value = value
        End Set
    End Property

    Public ReadOnly Property L12() As Double
        Get
            Return DIM_L12 / 1000
        End Get
    End Property

    ''' <summary>
    ''' L13 is the trailing length after the last secondary position in the derived L0.
    ''' </summary>
    Private ReadOnly _DIM_L13 As New TDoubleU(25, 2001, "L13", "N1")
    Public Property DIM_L13() As Double
        Get
            Return _DIM_L13.Value
        End Get
        Set(value As Double)
            _DIM_L13.Value = value
        End Set
    End Property

    Public ReadOnly Property L13() As Double
        Get
            Return DIM_L13 / 1000
        End Get
    End Property

#End Region 'Dimensions

#Region "Figures"

    ''' <summary>
    ''' Dispatches by ManifoldType like the port builders, passing NoOfHeaders and IsSanitary only
    ''' to custom-made and NoOfMissingHotPorts only to sanitary. A type with no entry throws
    ''' KeyNotFoundException.
    ''' </summary>
    Public Function GetModel2DFigures(Document As vdDocument, LengthUnit As Integer, penColor As Color, fillColor As Color, NoOfMissingHotPorts As Integer,
                                       NoOfHeaders As ManifoldNoOfHeaders, IsSanitary As Boolean) As List(Of vdFigure)

        Dim FuncDictionary As New Dictionary(Of TypeOfManifold, Func(Of List(Of vdFigure)))
        FuncDictionary.Add(TypeOfManifold.ApartmentManifold, Function() GetModel2DApartmentManifoldFigures(Document, LengthUnit, penColor, fillColor))
        FuncDictionary.Add(TypeOfManifold.BoilerRoomManifold, Function() GetModel2DBoilerRoomManifoldFigures(Document, LengthUnit, penColor, fillColor))
        FuncDictionary.Add(TypeOfManifold.CustomMadeManifold, Function() GetModel2DCustomMadeManifoldFigures(Document, LengthUnit, penColor, fillColor, NoOfHeaders, IsSanitary))
        FuncDictionary.Add(TypeOfManifold.SanitaryManifold, Function() GetModel2DSanitaryManifoldFigures(Document, LengthUnit, penColor, fillColor, NoOfMissingHotPorts))

        Return FuncDictionary(Me.ManifoldTable.ManifoldType).Invoke()

    End Function

    Private Function GetModel2DCustomMadeManifoldFigures(Document As vdDocument, lengthUnit As Integer, penColor As Color, fillColor As Color, NoOfHeaders As ManifoldNoOfHeaders, IsSanitary As Boolean) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        ' The headers are anchored at half of L0_tot, matching port X coordinates that run from 0
        ' to L0_tot.
        Dim coord As New Point(Me.L0_tot / 2, 0)
        Dim pHead_1 As Point = coord.PolarUp(L10 / 2)
        Dim pHead_2 As Point = coord.PolarDown(L10 / 2)
        If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater Then
            Dim pl1 As vdFigures.vdPolyline = New Geometry.Rectangle(Me.L0_tot, L2, pHead_1, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, fillColor)
            pl1.Label = "012"
            figures.Add(pl1)         ' Upper header 
        End If
        If NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater Then
            Dim pl1 As vdFigures.vdPolyline = New Geometry.Rectangle(Me.L0_tot, L2, pHead_2, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, fillColor)
            pl1.Label = "012"
            figures.Add(pl1)         ' Lower header 
        End If
        ' Ports are requested for Both headers and then filtered by fluid against NoOfHeaders. A
        ' stub is drawn only where its header was drawn: hot or supply fluids with the upper
        ' header, cold or return fluids with the lower.
        For Each pp In PrimaryConnectionPorts(lengthUnit, 0, ManifoldNoOfHeaders.Both, IsSanitary:=IsSanitary)
            Dim PrHead As Boolean = False
            If (NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForHotWater) AndAlso
                (pp.PipeFluid = PipeRunningFluid.DomesticHotWater OrElse pp.PipeFluid = PipeRunningFluid.HeatingWaterSupply) Then
                PrHead = True
            ElseIf (NoOfHeaders = ManifoldNoOfHeaders.Both Or NoOfHeaders = ManifoldNoOfHeaders.OneForColdWater) AndAlso
                (pp.PipeFluid = PipeRunningFluid.DomesticColdWater OrElse pp.PipeFluid = PipeRunningFluid.HeatingWaterReturn) Then
                PrHead = True
            End If
            If PrHead Then
                ' Z is set to 0 so each stub lies in plan. It is drawn 0.01 m wide and L2 high,
                ' filled with the pen colour and labelled "013", while headers are labelled "012".
                pp.Point.Z = 0
                Dim p1 As vdFigures.vdPolyline = New Geometry.Rectangle(0.01, L2, pp.Point, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, penColor)
                p1.Label = "013"
                figures.Add(p1)   'pipe
            End If
        Next

        Return figures
    End Function

    ''' <summary>
    ''' Always draws both headers and all four primary stubs, because the apartment ports do not
    ''' depend on NoOfHeaders.
    ''' </summary>
    Private Function GetModel2DApartmentManifoldFigures(Document As vdDocument, lengthUnit As Integer, penColor As Color, fillColor As Color) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        Dim coord As New Point(Me.L0_tot / 2, 0)
        Dim pHead_1 As Point = coord.PolarUp(L10 / 2)
        Dim pl1 As vdFigures.vdPolyline = New Geometry.Rectangle(Me.L0_tot, L2, pHead_1, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, fillColor)
        pl1.Label = "012"
        figures.Add(pl1)         ' Upper header 
        Dim pHead_2 As Point = coord.PolarDown(L10 / 2)
        Dim pl2 As vdFigures.vdPolyline = New Geometry.Rectangle(Me.L0_tot, L2, pHead_2, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, fillColor)
        pl2.Label = "012"
        figures.Add(pl2)         ' Lower header 

        For Each pp In PrimaryConnectionPorts(lengthUnit, 0, ManifoldNoOfHeaders.Both)
            pp.Point.Z = 0
            Dim p1 As vdFigures.vdPolyline = New Geometry.Rectangle(0.01, L2, pp.Point, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, penColor)
            p1.Label = "013"
            figures.Add(p1)   'pipe
        Next

        Return figures
    End Function

    Private Function GetModel2DSanitaryManifoldFigures(Document As vdDocument, lengthUnit As Integer, penColor As Color, fillColor As Color, NoOfMissingHotPorts As Integer) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        ' The upper hot header is shortened by the missing hot ports and anchored at half its own
        ' length, so it still starts at X 0. With L0_tot 0.2, one missing port and L3 0.05, it is
        ' 0.15 m long and anchored at 0.075.
        Dim coord As New Point((Me.L0_tot - NoOfMissingHotPorts * L3) / 2, L10 / 2)

        Dim pHead_1 As Point = coord

        Dim pl1 As vdFigures.vdPolyline = New Geometry.Rectangle(L0_tot - NoOfMissingHotPorts * L3, L2, pHead_1, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, fillColor)
        pl1.Label = "012"
        figures.Add(pl1)         ' Upper header 

        ' The lower cold header always keeps the full L0_tot length.
        Dim pHead_2 As Point = New Point(L0_tot / 2, -L10 / 2, 0)
        Dim pl2 As vdFigures.vdPolyline = New Geometry.Rectangle(Me.L0_tot, L2, pHead_2, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, fillColor)
        pl2.Label = "012"
        figures.Add(pl2)         ' Lower header 

        For Each pp In PrimaryConnectionPorts(lengthUnit, NoOfMissingHotPorts, ManifoldNoOfHeaders.Both)
            pp.Point.Z = 0
            Dim p1 As vdFigures.vdPolyline = New Geometry.Rectangle(0.01, L2, pp.Point, 0).ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, penColor)
            p1.Label = "013"
            figures.Add(p1)   'pipe
        Next


        Return figures
    End Function

    ''' <summary>
    ''' Only apartment and sanitary have entries, and both use the apartment box, so a sanitary box
    ''' spans the full length even when the hot header is shorter. Custom-made and boiler-room types
    ''' throw KeyNotFoundException here.
    ''' </summary>
    Public Function GetBoundingBox() As Geometry.Box

        Dim FuncDictionary As New Dictionary(Of TypeOfManifold, Func(Of Geometry.Box))
        FuncDictionary.Add(TypeOfManifold.ApartmentManifold, Function() GetModel2DApartmentManifoldBoundingBox())
        FuncDictionary.Add(TypeOfManifold.SanitaryManifold, Function() GetModel2DApartmentManifoldBoundingBox())
        Return FuncDictionary(Me.ManifoldTable.ManifoldType).Invoke()

    End Function

    ''' <summary>
    ''' The box is L0_tot wide and L10 + L2 high, centred on the header midline. With 0.2, 0.05 and
    ''' 0.038, it measures 0.2 by 0.088 m, centred at X 0.1.
    ''' </summary>
    Private Function GetModel2DApartmentManifoldBoundingBox() As Geometry.Box
        Dim w0 As Double = L0_tot
        Dim w1 As Double = Me.L10 + L2

        Dim bp As New Geometry.Point(w0 / 2, 0, 0)
        Return Geometry.Box.FromCenter(bp, w0, w1)
    End Function

    ''' <summary>
    ''' Draws one closed rectangle starting at the middle of its left edge: L0 - L12 long and L2
    ''' high. Boiler-room ports are not drawn in plan.
    ''' </summary>
    Private Function GetModel2DBoilerRoomManifoldFigures(Document As vdDocument, lengthUnit As Integer, penColor As Color, fillColor As Color) As List(Of vdFigure)
        Dim figures As New List(Of vdFigure)

        Dim L1_M As Double = L0 - L12
        Dim L1_H As Double = L2
        Dim L1_DS As Double = L1 * 2

        Dim p1 As Geometry.Point = Geometry.Point.Zero.PolarDown(L1_H / 2)
        Dim p2 As Geometry.Point = p1.PolarUp(L1_H)
        Dim p3 As Geometry.Point = p2.PolarRight(L1_M)
        Dim p4 As Geometry.Point = p3.PolarDown(L1_H)

        Dim pl As New Geometry.Polyline({p1, p2, p3, p4})
        pl.IsClosed = True
        figures.Add(pl.ToVdPolyline(Document, penColor, VdConstLineWeight.lw_00, Geometry.Polyline.ClosedFlagArgument.Closed, fillColor))

        Return figures

    End Function

    Public Function GetModel3DFigures(document As vdDocument, lengthUnit As Integer, renderMode As ViewTypes3D, noOfMissingHotPorts As Integer,
                                      NoOfHeaders As ManifoldNoOfHeaders,
                            Optional addDirectionArrows As Boolean = False, Optional cylinderResolution As Integer = 12,
                            Optional isSanitary As Boolean = False) As List(Of vdPrimaries.vdFigure)

        ' A ManifoldType outside the three cases leaves figures as Nothing.
        Dim figures As List(Of vdFigure) = Nothing
        Select Case ManifoldTable.ManifoldType
            Case TypeOfManifold.ApartmentManifold, TypeOfManifold.CustomMadeManifold
                figures = GetModel3DApartmentOrCustomManifoldFigures(document, lengthUnit, NoOfHeaders, cylinderResolution)

            Case TypeOfManifold.BoilerRoomManifold
                figures = GetModel3DBoilerRoomManifoldFigures(document, lengthUnit, renderMode, addDirectionArrows, cylinderResolution)

            Case TypeOfManifold.SanitaryManifold
                figures = GetModel3DSanitaryManifoldFigures(document, lengthUnit, noOfMissingHotPorts, NoOfHeaders, cylinderResolution)
        End Select

        ' The ports are rebuilt with the same arguments, and an arrow is added for each primary
        ' and secondary port on top of the body figures.
        If addDirectionArrows Then
            For Each Port In PrimaryConnectionPorts(lengthUnit, noOfMissingHotPorts, NoOfHeaders, IsSanitary:=isSanitary)
                figures.AddRange(Port.GetArrow3DFigures(document, lengthUnit, cylinderResolution))
            Next
            For Each Port In SecondaryConnectionPorts(lengthUnit, noOfMissingHotPorts, NoOfHeaders, IsSanitary:=isSanitary)
                figures.AddRange(Port.GetArrow3DFigures(document, lengthUnit, cylinderResolution))
            Next
        End If

        Return figures
    End Function

    Private Function GetModel3DApartmentOrCustomManifoldFigures(document As vdDocument, lenUnit As Integer, NoOfHeaders As ManifoldNoOfHeaders,
                                                   Optional cylinderResolution As Integer = 12) As List(Of vdPrimaries.vdFigure)


        Dim figures As List(Of vdPrimaries.vdFigure)

        ' Apartment and custom-made manifolds share one sketcher. It receives Port1, Port2, Ports,
        ' the table's option settings and the metre dimensions.
        figures = VelmeMex.Piping.Sketches.ManifoldSketcher.ManifoldAssembled(document, Port1, Port2, Ports, NoOfHeaders,
                                       ManifoldTable.ManifoldType, ManifoldTable.Material, ManifoldTable.PrimaryPortPosition,
                                       ManifoldTable.SecondaryPortDirection, ManifoldTable.SupplyHeaderPosition,
                                       ManifoldTable.ShutOffValvesHandWheelColor, ManifoldTable.BalancingValvesCupColor,
                                       ManifoldTable.Has_Flow_Meters,
                                       True, ManifoldTable.ShutOffValves, ManifoldTable.AirVentValves, L0, L1, L2, L3, L4, L5, L6, L7, L9, L10, L12, True, cylinderResolution)

        ' Every figure is transformed by a Z rotation of 0 and a translation to Point.Zero.
        ' Changing these two values moves the whole assembly.
        Dim mrot As New VectorDraw.Geometry.Matrix
        mrot.RotateZMatrix(0)
        mrot.TranslateMatrix(VelmeMex.Geometry.Point.Zero.TogPoint)
        figures.ForEach(Sub(f) f.Transformby(mrot))
        Return figures
    End Function

    Private Function GetModel3DSanitaryManifoldFigures(document As vdDocument, lenUnit As Integer,
                                                       NoOfMissingHotPorts As Integer, NoOfHeaders As ManifoldNoOfHeaders,
                                                   Optional cylinderResolution As Integer = 12) As List(Of vdPrimaries.vdFigure)


        Dim figures As List(Of vdPrimaries.vdFigure)

        ' The sanitary sketcher also receives the missing hot port count, so it can build the
        ' shorter hot header.
        figures = VelmeMex.Piping.Sketches.ManifoldSketcher.ManifoldSanitaryAssembled(document, Port1, Port2, Ports, NoOfMissingHotPorts,
                                       NoOfHeaders, ManifoldTable.Material, ManifoldTable.PrimaryPortPosition,
                                       ManifoldTable.SecondaryPortDirection, ManifoldTable.SupplyHeaderPosition,
                                       ManifoldTable.ShutOffValves, L0, L1, L2, L3, L4, L5, L6, L7, L9, L10, L12, True, cylinderResolution)

        Dim mrot As New VectorDraw.Geometry.Matrix
        mrot.TranslateMatrix(VelmeMex.Geometry.Point.Zero.TogPoint)
        figures.ForEach(Sub(f) f.Transformby(mrot))
        Return figures
    End Function

    ''' <summary>
    ''' Boiler-room ports call this through Me(lenUnit). The trace goes down L2/2, right (L0 -
    ''' L12)/2, then up L2/2, giving X (L0 - L12)/2 and Y 0. Z is then lowered by L1, half the body
    ''' depth. With the defaults it is (0.05, 0, -0.042).
    ''' </summary>
    Default Public ReadOnly Property CenterPoint(lenUnit As Integer) As VelmeMex.Geometry.Point
        Get
            Dim w0 As Double = L0 - L12
            Dim w1 As Double = L2
            Dim w2 As Double = L1 * 2

            Dim p0 As New Geometry.Point(0, 0, 0)
            Dim p1 As Geometry.Point = p0.PolarDown(w1 / 2)
            Dim p2 As Geometry.Point = p1.PolarRight(w0 / 2).PolarUp(w1 / 2)

            p2.Z -= L1
            Return p2

        End Get
    End Property

    Private Function GetModel3DBoilerRoomManifoldFigures(document As vdDocument, lenUnit As Integer, renderMode As ViewTypes3D,
                                                         Optional addDirectionArrows As Boolean = False, Optional cylinderResolution As Integer = 12) As List(Of vdPrimaries.vdFigure)
        Dim figures As New List(Of vdPrimaries.vdFigure)

        Dim w0 As Double = L0 - L12
        Dim w1 As Double = L2
        Dim w2 As Double = L1 * 2
        Dim fillet_Radius As Double = 0.005

        Dim color As Color = Color.Red
        Dim kapakiaStyle As CommonSketches.KapakiaStyles = CommonSketches.KapakiaStyles.ThrowShadows
        ' A wire render mode gives wire-frame extrusions, and any other mode gives NoLines. The
        ' ThrowShadows initial value is always replaced.
        Select Case renderMode
            Case ViewTypes3D.WireModel
                kapakiaStyle = CommonSketches.KapakiaStyles.WireModel
            Case Else
                kapakiaStyle = CommonSketches.KapakiaStyles.NoLines
        End Select

        ' Uses the same outline as the 2D boiler-room figure, starting at the middle of the left
        ' edge.
        Dim p1 As Geometry.Point = Geometry.Point.Zero.PolarDown(w1 / 2)
        Dim p2 As Geometry.Point = p1.PolarUp(w1)
        Dim p3 As Geometry.Point = p2.PolarRight(w0)
        Dim p4 As Geometry.Point = p3.PolarDown(w1)
        Dim pl1 As New Geometry.Polyline({p1, p2, p3, p4})
        pl1.IsClosed = True
        Dim vdpl1 As VectorDraw.Professional.vdFigures.vdPolyline = pl1.ToVdPolyline(document)

        ' Rounds the corners with a 0.005 m radius, then copies the filleted vertices back into
        ' pl1, so both extrusions use the rounded outline.
        vdpl1.FilletRadius(fillet_Radius)
        pl1.Vertexes.Clear()
        For Each ver As VectorDraw.Geometry.Vertex In vdpl1.VertexList
            pl1.Vertexes.Add(New Geometry.Vertex(ver.x, ver.y, ver.z))
        Next


        ' Two slabs, each L1 thick, are extruded. The second copy is lowered by L1, so together
        ' they make the 2 × L1 depth centred on CenterPoint's Z.
        figures.AddRange(Drawings.CommonSketches.GetExtruded3DPolyline(document, pl1, w2 / 2, color, kapakiaStyle))

        Dim pl2 As New Geometry.Polyline(pl1)
        For Each p As Geometry.Point In pl2.Vertexes
            p.Z -= w2 / 2
        Next
        figures.AddRange(CommonSketches.GetExtruded3DPolyline(document, pl2, w2 / 2, color, kapakiaStyle))

        Return figures
    End Function

#End Region 'Figures

End Class
End Namespace
