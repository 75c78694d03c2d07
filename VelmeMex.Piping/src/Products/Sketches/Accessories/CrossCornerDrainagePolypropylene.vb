' Builds the 3D figures and connection ports of a cross fitting whose side branches are inclined
' at a fixed 67 degrees. When L1 is zero the result is empty, and when curveResolution is zero
' only centre and cross lines are drawn. Otherwise it places female and male header sketches for
' Port1 through Port4, each positioned by its own matrix, and those positions share the Y1/Z1
' branch offset. The port list exposes only three ports, which are built fresh on each read from
' unit-length vectors.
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
    Public Class CrossCornerDrainagePolypropylene
        Inherits InformationModeler
        Sub New(Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
            Dim AccessorySketches As New List(Of vdFigure)

            If L1 = 0 Then Return AccessorySketches

            If curveResolution = 0 Then
                Dim p0 As Point = Point.Zero
                Dim p1 As New Point(0, 0 + L1 + L3, 0)
                Dim p2 As New Point(0, 0 + L1, 0)
                ' The branch end is found by going back L2·cos and out L2·sin from (0, L1, 0).
                ' With L2 = 0.1 and 67 degrees (cos ≈ 0.391, sin ≈ 0.921), it lands at Y = L1 -
                ' 0.039 and Z = 0.092.
                Dim p3 As New Point(0, 0 + L1 - L2 * Math.Cos(Radians), L2 * Math.Sin(Radians))
                Dim p4 As New Point(0 - Pipe1_OD / 2, 0, 0)
                Dim p5 As New Point(0 + Pipe1_OD / 2, 0, 0)
                Dim Line1 As New Line(p0, p1)
                AccessorySketches.Add(Line1.ToVdline(doc, myColor))
                Dim Line2 As New Line(p2, p3)
                AccessorySketches.Add(Line2.ToVdline(doc, myColor))
                Dim Line3 As New Line(p4, p5)
                AccessorySketches.Add(Line3.ToVdline(doc, myColor))
                ' Cross lines Pipe1_OD wide mark the origin, the branch end and the top of the run
                ' at L1 + L3.
                p4 = New Point(0 - Pipe1_OD / 2, 0 + L1 - L2 * Math.Cos(Radians), L2 * Math.Sin(Radians))
                p5 = New Point(0 + Pipe1_OD / 2, 0 + L1 - L2 * Math.Cos(Radians), L2 * Math.Sin(Radians))
                Dim Line4 As New Line(p4, p5)
                AccessorySketches.Add(Line4.ToVdline(doc, myColor))
                p4 = New Point(0 - Pipe1_OD / 2, 0 + L1 + L3, 0)
                p5 = New Point(0 + Pipe1_OD / 2, 0 + L1 + L3, 0)
                Dim Line5 As New Line(p4, p5)
                AccessorySketches.Add(Line5.ToVdline(doc, myColor))
                Return AccessorySketches
            End If

            Dim pipeOD1, pipeOD2, pipeOD3, DN1, DN2 As Double
            ' The five locals are passed with Port1's DN_PVC_UPipe, but only pipeOD2 is read
            ' afterwards, as the Y offset for the Port1 and Port4 headers.
            CommonSketches.PVC_U_and_PP_pipesParameters(AccessoryModel.Port1.DN_PVC_UPipe, pipeOD1, pipeOD2, pipeOD3, DN1, DN2)

            Dim mat As New Matrix
            mat.RotateXMatrix(Math.PI / 2)
            mat.TranslateMatrix(0, pipeOD2, 0)


            AccessorySketches.AddRange(SpareParts_Drainage_PP_Header_Female(doc, AccessoryModel.Port1, curveResolution, mat, myColor))
            '
            Dim Y1 As Double = L1 - L12 * Math.Cos(Radians)
            Dim Z1 As Double = L12 * Math.Sin(Radians)
            '
            Dim mat2_1 As New Matrix
            ' The female header is tilted by 90 - Degrees about X, then moved to the branch point.
            mat2_1.RotateXMatrix(Angle.DToR(90 - Degrees, False))
            mat2_1.TranslateMatrix(0, Y1, Z1)

            AccessorySketches.AddRange(SpareParts_Drainage_PP_Header_Female(doc, AccessoryModel.Port2, curveResolution, mat2_1, myColor))
            '
            Dim mat2_2 As New Matrix
            ' Adding π turns the male part to face opposite the female one at the same point, and
            ' it is given length L12.
            mat2_2.RotateXMatrix(Math.PI + Angle.DToR(90 - Degrees, False))
            mat2_2.TranslateMatrix(0, Y1, Z1)

            AccessorySketches.AddRange(SpareParts_Drainage_PP_Header_Male(doc, AccessoryModel.Port2, L12, curveResolution, mat2_2, myColor))
            '
            Dim mat3_1 As New Matrix
            mat3_1.RotateXMatrix(Angle.DToR(90 - Degrees, False))
            ' The extra quarter turn about Y swings this branch to the side. For that reason Z1 is
            ' used as the X offset in the translation below.
            mat3_1.RotateYMatrix(Math.PI / 2)
            mat3_1.TranslateMatrix(Z1, Y1, 0)

            AccessorySketches.AddRange(SpareParts_Drainage_PP_Header_Female(doc, AccessoryModel.Port3, curveResolution, mat3_1, myColor))
            '
            Dim mat3_2 As New Matrix
            mat3_2.RotateXMatrix(Math.PI + Angle.DToR(90 - Degrees, False))
            mat3_2.RotateYMatrix(Math.PI / 2)
            mat3_2.TranslateMatrix(Z1, Y1, 0)

            AccessorySketches.AddRange(SpareParts_Drainage_PP_Header_Male(doc, AccessoryModel.Port3, L12, curveResolution, mat3_2, myColor))

            '
            Dim mat4_1 As New Matrix
            ' The Port4 male part at the top uses length L3 + L11 and is turned opposite to the
            ' Port1 header.
            mat4_1.RotateXMatrix(-Math.PI / 2)
            mat4_1.TranslateMatrix(0, pipeOD2, 0)

            AccessorySketches.AddRange(SpareParts_Drainage_PP_Header_Male(doc, AccessoryModel.Port4, L3 + L11, curveResolution, mat4_1, myColor))
            '
            Return AccessorySketches
        End Function
        ''' <summary>
        ''' The branch angle is fixed at 67 degrees for every instance, and it feeds both the
        ''' wireframe and the solid placement.
        ''' </summary>
        Private ReadOnly Property Degrees As Double
            Get
                Return 67
            End Get
        End Property
        Private ReadOnly Property Radians As Double
            Get
                Return Angle.DToR(Degrees, False)
            End Get
        End Property
        Private ReadOnly Property Vector1 As Line
            Get
                Dim PORT1point As Point = Point.Zero
                Return New Line(PORT1point, New Point(PORT1point.X, PORT1point.Y + 1, PORT1point.Z))
            End Get
        End Property    'Port1
        Private ReadOnly Property Vector2 As Line
            Get
                Dim PORT21Point As Point = New Point(0, L1, 0)
                Dim PORT22Point As Point = New Point(0, L1 - L2 * Math.Cos(Radians), L2 * Math.Sin(Radians))
                Dim PORT3Point As Point = New Point(PORT22Point)
                ' The end point is offset by 1 along the line from the branch root to the branch
                ' end, so the vector continues the branch outward.
                PORT3Point.SetOffset(New Line(PORT21Point, PORT22Point), 1)
                Return New Line(PORT22Point, PORT3Point)
            End Get
        End Property
        Private ReadOnly Property Vector3 As Line
            Get
                ' This vector starts at the top of the straight run, the same point where the
                ' Port4 male part is placed.
                Dim PORT4Point As New Point(0, L1 + L3, 0)
                Return New Line(PORT4Point, New Point(PORT4Point.X, PORT4Point.Y + 1, PORT4Point.Z))
            End Get
        End Property
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Return New ConnectionPort(Vector1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
            End Get
        End Property
        Public ReadOnly Property ConnectionPort2 As ConnectionPort     'Port2
            Get
                Return New ConnectionPort(Vector2, AccessoryModel.Port2, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Purple, "Port2", Nothing, Nothing, 0.08)
            End Get
        End Property
        Public ReadOnly Property ConnectionPort3 As ConnectionPort     'Port3
            Get
                Return New ConnectionPort(Vector3, AccessoryModel.Port3, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, Elements.PipeRunningFluid.Undefined, Color.Blue, "Port3", Nothing, Nothing, 0.08)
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
        ''' Port2 is also an inlet but is never returned here, because Inlet always maps to Port1;
        ''' any other direction yields Nothing.
        ''' </summary>
        Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return ConnectionPort3
            End Select
            Return Nothing
        End Function
    End Class
End Namespace
