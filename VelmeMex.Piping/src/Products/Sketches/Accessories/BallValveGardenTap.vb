' Builds the drawing and the single connection port for a ball-valve garden tap.
' GetAccessoryModel3DFigures takes a width from the thread helper for Port1 and then chooses
' between two paths. When CurveResolution is 0 it draws flat closed polylines, as two triangles
' for a 90° elbow body or one four-point outline otherwise. For any other resolution it hands the
' L0..L14 values and handle settings to a shared sketch routine. Only one inlet port is exposed,
' at the origin and pointing along +Y.
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches.Accessories
    Public Class BallValveGardenTap
        Inherits InformationModeler

#Region "CONSTRUCTOR"
        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub
#End Region

#Region "3D MODEL"
        ''' <summary>
        ''' Returns a list of VectorDraw figures. On the low-polygon path the list is built here; on
        ''' the extruded path the list comes from PipeAccessorySketches. An empty list means nothing
        ''' was drawn.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, RenderMode As ViewTypes3D, MyColor As Color, lAssemblyView As Boolean, CurveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)
            ' The handle colour comes from the table by default. A colour in extraData replaces it
            ' only when it is not Undefined, so callers can recolour a single instance.
            Dim handlecolor As PipeAccessoryTable.ColorOfHandle = AccessoryModel.PipeAccessoryTable.HandleColor
            If extraData IsNot Nothing AndAlso extraData.BallValveHandleColor <> PipeAccessoryTable.ColorOfHandle.Undefined Then
                handlecolor = extraData.BallValveHandleColor
            End If

            '------------------------------------------------------------------
            '   Thread details
            Dim _Thread_Pitch_Diameter_8grip As Double
            Dim d As Double = 0.0
            Dim H As Double = 0.0
            Dim g As Double = 0.0
            Dim distf As Double = 0.0
            Dim dRbot As Double = 0.0
            ' Only the return value is used below, as the full width of the low-polygon outline;
            ' the values left in d, H, g, distf and dRbot are not read in this method.
            _Thread_Pitch_Diameter_8grip = CommonSketches.Thread_Pitch_Diameter_AND_More(AccessoryModel.Port1,
                                        d, H, g, distf, dRbot)

            '------------------------------------
            '    SKETCH LOW POLYGONS METHOD
            '------------------------------------
            If CurveResolution = 0 Then
                ' 2D POLYGON (TOP VIEW)
                '
                '    pt1       pt2
                '       +-------+
                'pt3    |   pt0 |
                '       +-------+
                '    pt4       pt5
                Dim pt0 As Point = Point.Zero
                ' Straight-body corners lie at Y = 0 and Y = L0, with Z at plus or minus half the
                ' width.
                Dim pt1 As New Point(0, 0, _Thread_Pitch_Diameter_8grip / 2)
                Dim pt2 As New Point(0, 0, -_Thread_Pitch_Diameter_8grip / 2)
                Dim pt3 As New Point(0, L0, _Thread_Pitch_Diameter_8grip / 2)
                Dim pt4 As New Point(0, L0, -_Thread_Pitch_Diameter_8grip / 2)

                ' For the 90° elbow, every corner except pt0 is overwritten, so the straight
                ' values above do not apply.
                If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                    '    Z
                    '    ^
                    '    |
                    '    +----> X
                    '   pt1    pt2
                    '    +------+
                    '    |      | PIPE 1
                    '    |      |
                    '    +------+
                    '   pta     pt0 PIPE Y ORIGINAL
                    'pt3| ..   |  PIPE X
                    '    +------+
                    '    pt4     pt5
                    pt1 = New Point(0, _Thread_Pitch_Diameter_8grip / 2, -(L13 - L8))
                    ' One leg runs down to Z = -(L13 - L8), with Y at plus or minus half the
                    ' width. With width 20, L13 = 40 and L8 = 10, pt1 is (0, 10, -30) and pt2 is
                    ' (0, -10, -30).
                    pt2 = New Point(0, -_Thread_Pitch_Diameter_8grip / 2, -(L13 - L8))
                    pt3 = New Point(0, L3 - L8, _Thread_Pitch_Diameter_8grip / 2)
                    pt4 = New Point(0, L3 - L8, -_Thread_Pitch_Diameter_8grip / 2)
                    ' Each leg is a closed triangle from the origin, one along +Y to L3 - L8 and
                    ' one along -Z, added in that order.
                    Dim pline2 As New Polyline({pt0, pt4, pt3})
                    pline2.IsClosed = True
                    figs.Add(pline2.ToVdPolyline(doc, MyColor))
                    Dim pline1 As New Polyline({pt0, pt2, pt1})
                    pline1.IsClosed = True
                    figs.Add(pline1.ToVdPolyline(doc, MyColor))
                    Return figs
                Else
                    '    Z
                    '    ^
                    '    |
                    '    +----> X
                    '   pt2    pt1
                    '    +------+
                    'pt4|  pt0 | PIPE
                    '   | ..   |
                    '    +------+
                    '   pt5     pt3
                    Dim pline As New Polyline({pt1, pt4, pt3, pt2})
                    ' With width 20 and L0 = 50, the closed points in the listed order are
                    ' (0,0,10), (0,50,-10), (0,50,10), (0,0,-10).
                    pline.IsClosed = True
                    figs.Add(pline.ToVdPolyline(doc, MyColor))
                    Return figs
                End If

                '------------------------------
                '    EXTRUDED VECTORDRAW
                '------------------------------
            Else
                ' The zero check guards only the extruded path; the low-polygon branch above draws
                ' even when L0 or L1 is 0.
                If L0 = 0.0 Or L1 = 0.0 Then Return figs

                ' Only Port1 is passed, together with the resolved handle colour and all fifteen L
                ' values.
                Return PipeAccessorySketches.SpareParts_BallValveGargenTap(doc, AccessoryModel.Port1,
                            handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                            L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                            CurveResolution, MyColor, lAssemblyView)
            End If
            Return figs
        End Function

#End Region

#Region "3D MODEL GRIPS POINTS AND CONNECTION PORTS"

        ''' <summary>
        ''' A new port object is built on each read, from a unit line at the origin along +Y, tagged
        ''' as the inlet and coloured red.
        ''' </summary>
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim p1 As Point = Point.Zero
                Dim l1 As New Line(p1, New Point(p1.X, p1.Y + 1.0, p1.Z))
                Return New ConnectionPort(l1, AccessoryModel.Port1,
                                          ModelConnection.Directions.Inlet,
                                          ConnectionPort.ConnectionTypes.PipeAccessory,
                                          Elements.PipeRunningFluid.Undefined,
                                          Color.Red, "Port1")
            End Get
        End Property
        ''' <summary>
        ''' The list holds exactly one port because this accessory has no outlet.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
            Dim resPorts As New ExtendedList(Of ConnectionPort)
            resPorts.Add(ConnectionPort1)
            Return resPorts
        End Function
        ''' <summary>
        ''' Only Inlet maps to a port; Outlet or any other direction returns Nothing, so callers
        ''' must handle a missing port.
        ''' </summary>
        Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
            End Select
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
