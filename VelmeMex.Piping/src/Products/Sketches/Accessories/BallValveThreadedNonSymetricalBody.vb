' Builds the drawing and the connection ports for a threaded ball valve whose two ends differ.
' Both the figures and the ports depend on whether the table marks the body as a 90° two-way
' elbow, so the two must be changed together. GetAccessoryModel3DFigures resolves the handle
' colour, takes a width from the Port1 thread helper and then follows one of two paths. At
' resolution 0 it draws flat outlines. Otherwise it picks a PipeAccessorySketches routine by the
' two thread types and the body shape. The port properties move their points inward by L8 for male
' threads, and the elbow outline uses the same L3 - L8 and L13 - L8 offsets.
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches.Accessories
    Public Class BallValveThreadedNonSymetricalBody
        Inherits InformationModeler

#Region "CONSTRUCTOR"
        Public Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub
#End Region

#Region "3D MODEL"
        ''' <summary>
        ''' Returns the figure list. On the extruded path the list comes straight from the chosen
        ''' sketch routine, and an empty list means L0 or L1 was zero.
        ''' </summary>
        Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, RenderMode As ViewTypes3D, MyColor As Color, lAssemblyView As Boolean, CurveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)
            ' A non-Undefined handle colour in extraData replaces the table value, and the result
            ' is passed to every sketch routine below.
            Dim handlecolor As PipeAccessoryTable.ColorOfHandle = AccessoryModel.PipeAccessoryTable.HandleColor
            If extraData IsNot Nothing AndAlso extraData.BallValveHandleColor <> PipeAccessoryTable.ColorOfHandle.Undefined Then
                handlecolor = extraData.BallValveHandleColor
            End If


            ' GET PARAMETERS OF THREADED ENDS 
            Dim _Thread_Pitch_Diameter_8grip As Double
            Dim d As Double = 0.0
            Dim H As Double = 0.0
            Dim g As Double = 0.0
            Dim distf As Double = 0.0
            Dim dRbot As Double = 0.0
            ' The return value sets the outline width; the other variables are not read again in
            ' this method.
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
                ' These straight-body corners sit at Y = 0 and Y = L0 with Z at plus or minus half
                ' the width. The elbow branch overwrites all of them except pt0.
                Dim pt1 As New Point(0, 0, _Thread_Pitch_Diameter_8grip / 2)
                Dim pt2 As New Point(0, 0, -_Thread_Pitch_Diameter_8grip / 2)
                Dim pt3 As New Point(0, L0, _Thread_Pitch_Diameter_8grip / 2)
                Dim pt4 As New Point(0, L0, -_Thread_Pitch_Diameter_8grip / 2)

                ' The same elbow test is used in ConnectionPort1 and ConnectionPort2, so the
                ' outline legs end where the male-thread ports are placed.
                If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                    '    Z
                    '    ^
                    '    |
                    '    +----> X
                    '   pt1    pt2
                    '    +------+
                    '    |      |
                    '    |      |
                    '    +------+
                    '   pta     pt0
                    'pt3| ..   |  
                    '    +------+
                    '    pt4     pt5
                    pt1 = New Point(0, _Thread_Pitch_Diameter_8grip / 2, -(L13 - L8))
                    ' With width 20, L13 = 40 and L8 = 10, the down leg ends at Z = -30. With L3 =
                    ' 60, the side leg ends at Y = 50, giving pt3 (0,50,10) and pt4 (0,50,-10).
                    pt2 = New Point(0, -_Thread_Pitch_Diameter_8grip / 2, -(L13 - L8))
                    pt3 = New Point(0, L3 - L8, _Thread_Pitch_Diameter_8grip / 2)
                    pt4 = New Point(0, L3 - L8, -_Thread_Pitch_Diameter_8grip / 2)
                    ' The two legs are drawn as closed triangles sharing the origin, the +Y leg
                    ' first and the -Z leg second.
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
                    'pt4|  pt0 |  
                    '   | ..   |
                    '    +------+
                    '   pt5     pt3
                    Dim pline As New Polyline({pt1, pt4, pt3, pt2})
                    ' Unlike the elbow case, the straight outline does not check L0; a zero L0
                    ' collapses it onto Y = 0.
                    pline.IsClosed = True
                    figs.Add(pline.ToVdPolyline(doc, MyColor))
                    Return figs
                End If

                '------------------------------
                '    EXTRUDED VECTORDRAW
                '------------------------------
            Else
                ' FunctionSecond holds one value, so at most one of these two flags can be True.
                ' They are passed only to the straight female-female routine.
                Dim hasSecondary As Boolean = AccessoryModel.PipeAccessoryTable.FunctionSecond = PipeAccessoryTable.SecondaryFunction.BallValveWithDrainTap
                Dim hasProbeHolder As Boolean = AccessoryModel.PipeAccessoryTable.FunctionSecond = PipeAccessoryTable.SecondaryFunction.BallValveWithProbeHolder

                ' This guard sits inside the extruded branch only, so the low-polygon path above
                ' still draws when L0 or L1 is zero.
                If L0 = 0.0 Or L1 = 0.0 Then
                    Return figs
                ElseIf AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Female And
                  AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Female Then
                    '==========================================================================================
                    '   GET FEMALE - FEMALE BALL VALVE NON SYMETRICAL BODY
                    '==========================================================================================
                    If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                        ' The female-female routines receive only Port1, while the routines for
                        ' male ends also receive Port2.
                        Return PipeAccessorySketches.SpareParts_BallValve_Angle_FemaleFemale(doc, AccessoryModel.Port1,
                                    handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                                    L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                                    CurveResolution, MyColor, lAssemblyView)
                    Else
                        ' The trailing Nothing fills the routine's last argument. The drain-tap
                        ' and probe-holder flags reach only this routine.
                        Return PipeAccessorySketches.SpareParts_BallValve_FemaleFemale_NonSymetricalBody(doc, AccessoryModel.Port1,
                                    handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                                    L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                                    CurveResolution, MyColor, lAssemblyView, hasSecondary, hasProbeHolder, Nothing)
                    End If
                ElseIf AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Male And
                  AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Male Then
                    '==========================================================================================
                    '   GET MALE - MALE BALL VALVE NON SYMETRICAL 8-GRIP BODY
                    '==========================================================================================
                    If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                        ' The male-male case is chosen only when both table thread types are Male.
                        Return PipeAccessorySketches.SpareParts_BallValve_Angle_MaleMale(doc, AccessoryModel.Port1, AccessoryModel.Port2,
                                                handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                                                L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                                                CurveResolution, MyColor, lAssemblyView)
                    Else
                        Return PipeAccessorySketches.SpareParts_BallValve_MaleMale_NonSymetricBody(doc, AccessoryModel.Port1,
                                                    handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                                                    L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                                                    CurveResolution, MyColor, lAssemblyView)
                    End If
                ElseIf AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Female And
                  AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Male Then
                    '==========================================================================================
                    '   GET FEMALE - MALE BALL VALVE NON SYMETRICAL 8-GRIP BODY
                    '==========================================================================================
                    If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                        ' Female on Port1 and Male on Port2 selects the angle routine named
                        ' FemaleMale for elbows.
                        Return PipeAccessorySketches.SpareParts_BallValve_Angle_FemaleMale(doc, AccessoryModel.Port1, AccessoryModel.Port2,
                                     handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                                     L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                                     CurveResolution, MyColor, lAssemblyView)
                    Else
                        ' The straight female-male body uses the same routine as the fallback
                        ' branch below; only the elbow routines differ between the two orders.
                        Return PipeAccessorySketches.SpareParts_BallValve_MaleFemale_NonSymetricalBody(doc, AccessoryModel.Port1, AccessoryModel.Port2,
                                    handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                                    L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                                    CurveResolution, MyColor, lAssemblyView)
                    End If
                Else
                    ' This branch catches every combination not matched above, including
                    ' male-female and any thread type that is neither Female nor Male.
                    If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                        Return PipeAccessorySketches.SpareParts_BallValve_Angle_MaleFemale(doc, AccessoryModel.Port1, AccessoryModel.Port2,
                                    handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                                    L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                                    CurveResolution, MyColor, lAssemblyView)
                    Else
                        Return PipeAccessorySketches.SpareParts_BallValve_MaleFemale_NonSymetricalBody(doc, AccessoryModel.Port1, AccessoryModel.Port2,
                                    handlecolor, AccessoryModel.PipeAccessoryTable.OperationHandle,
                                    L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14,
                                    CurveResolution, MyColor, lAssemblyView)
                    End If
                End If
            End If
            Return figs
        End Function

#End Region

#Region "3D MODEL GRIPS POINTS AND CONNECTION PORTS"
        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                ' For the elbow the inlet lies on the -Z leg and faces +Z, so a pipe joins it from
                ' below rather than along Y.
                If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                    Dim p1 As New Point(0, 0, -L13)
                    ' A male thread on end 1, read from the table's ThreadType1, pulls the inlet
                    ' up by L8. With L13 = 40 and L8 = 10 it moves from Z = -40 to Z = -30.
                    If AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Male Then p1 = New Point(0, 0, -(L13 - L8))
                    '
                    Dim l1 As New Line(p1, New Point(p1.X, p1.Y, p1.Z + 1.0))
                    Return New ConnectionPort(l1, AccessoryModel.Port1,
                                        ModelConnection.Directions.Inlet,
                                        ConnectionPort.ConnectionTypes.PipeAccessory,
                                        Elements.PipeRunningFluid.Undefined,
                                        Color.Red, "Port1")

                Else
                    ' For the straight body the inlet sits at the origin along +Y, the same as on
                    ' the other ball-valve modelers.
                    Dim p1 As New Point(0, 0, 0)
                    Dim l1 As New Line(p1, New Point(p1.X, p1.Y + 1.0, p1.Z))
                    Return New ConnectionPort(l1, AccessoryModel.Port1,
                                              ModelConnection.Directions.Inlet,
                                              ConnectionPort.ConnectionTypes.PipeAccessory,
                                              Elements.PipeRunningFluid.Undefined,
                                              Color.Red, "Port1")
                End If
            End Get
        End Property
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                ' For the elbow the outlet lies on the +Y leg at L3, and L0 is not used.
                If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                    Dim p2 As New Point(0, L3, 0)
                    ' A male ThreadType2 in the table shifts the outlet back by L8. With L3 = 60
                    ' and L8 = 10 the outlet is at Y = 50.
                    If AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Male Then p2 = New Point(0, L3 - L8, 0)
                    '
                    Dim l2 As New Line(p2, New Point(p2.X, p2.Y + 1.0, p2.Z))
                    Return New ConnectionPort(l2, AccessoryModel.Port2,
                                        ModelConnection.Directions.Outlet,
                                        ConnectionPort.ConnectionTypes.PipeAccessory,
                                        Elements.PipeRunningFluid.Undefined,
                                        Color.Blue, "Port2")
                Else
                    ' The straight outlet uses the port objects rather than the table. It starts
                    ' at L0 and loses L8 for each male-threaded end.
                    Dim X2 As Double = L0
                    ' On Port1 a union thread counts as well as a plain thread. With L0 = 90 and
                    ' L8 = 12, a male union on Port1 alone gives 78.
                    If (AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection Or
                    AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection_UNION) AndAlso
                    AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then
                        X2 -= L8
                    End If
                    ' On Port2 only a plain Thread_Connection counts, so a male union on Port2
                    ' does not shorten the distance.
                    If AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then
                        X2 -= L8
                    End If
                    Dim p2 As New Point(0, X2, 0)
                    Dim l2 As New Line(p2, New Point(p2.X, p2.Y + 1.0, p2.Z))
                    Return New ConnectionPort(l2, AccessoryModel.Port2,
                                        ModelConnection.Directions.Outlet,
                                        ConnectionPort.ConnectionTypes.PipeAccessory,
                                        Elements.PipeRunningFluid.Undefined,
                                        Color.Blue, "Port2")
                End If
            End Get
        End Property
        ''' <summary>
        ''' The list holds the inlet first and the outlet second, and both positions depend on the
        ''' elbow test.
        ''' </summary>
        Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
            Dim resPorts As New ExtendedList(Of ConnectionPort)
            resPorts.Add(ConnectionPort1)
            resPorts.Add(ConnectionPort2)
            Return resPorts
        End Function
        ''' <summary>
        ''' Inlet and Outlet map to the two properties; any other direction returns Nothing, and
        ''' forElement and extraData are ignored.
        ''' </summary>
        Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return ConnectionPort2
            End Select
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
