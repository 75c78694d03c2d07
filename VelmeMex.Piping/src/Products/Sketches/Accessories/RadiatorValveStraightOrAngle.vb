' Draws a two-way radiator valve as either a flat outline or a full solid and places its two
' connection ports, choosing between the straight and the 90 degree angle shape from the accessory
' table's Ways value. With a curve resolution of 0 it draws two triangles meeting at the origin,
' or a crossed straight outline. Otherwise it hands all dimensions L0 to L14, both ports, the
' handle colour and the operation handle to one of four SpareParts builders, picked by shape and
' by whether port 1 is female and port 2 male. The port properties use the same Ways test, so
' outline, solid and ports follow one shape choice. No fields are kept, and every value is read
' from the model on each call.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Piping.Universal
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.TSystem.ComponentModel

Namespace Products.Sketches.Accessories
Public Class RadiatorValveStraightOrAngle
    Inherits InformationModeler

    'Constructors:
    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

#Region "Methods"
    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, renderMode As ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean,
                                                         curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of vdFigure)
        Dim VdFigures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        'For default view type (Sketch) display representitive objects:
        If extraData Is Nothing Then extraData = New ModelerExtraData
        ' Only the outside diameter is used here, as the width of the outline.
        Dim myOD As Double = Pipe1_OD

        ' A zero curve resolution means a flat outline, returned at once; the 3D builders are
        ' reached only for other values.
        If curveResolution = 0 Then

            ' These are the same two triangles as the angle valve: one runs from the origin to an
            ' edge at Y = L0 - L8 spread across Z, the other to an edge at Z = -L2 spread across
            ' Y, each centred on one port point.
            If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                'Centre line:
                Dim lPoint As Point

                'Start Point of centre line:
                lPoint = New Point(0, 0, 0)

                'Contour Points:
                Dim lCPoint1, lCPoint2, lCPoint3, lCPoint4 As Point

                lCPoint1 = New Point(0, myOD / 2, -L2)
                lCPoint2 = New Point(0, L0 - L8, myOD / 2)
                lCPoint3 = New Point(0, -myOD / 2, -L2)
                lCPoint4 = New Point(0, L0 - L8, -myOD / 2)

                'Points
                Dim lPolyline = New Polyline(New Point() {lPoint, lCPoint4, lCPoint2})
                lPolyline.IsClosed = True
                VdFigures.Add(DirectCast(lPolyline.ToVdPolyline(doc, myColor), VectorDraw.Professional.vdPrimaries.vdFigure))

                lPolyline = New Polyline(New Point() {lPoint, lCPoint3, lCPoint1})
                lPolyline.IsClosed = True
                VdFigures.Add(DirectCast(lPolyline.ToVdPolyline(doc, myColor), VectorDraw.Professional.vdPrimaries.vdFigure))

            Else

                'Centre line:
                Dim lPoint1, lPoint2, lPoint3, lPoint4 As Point

                'Start Point of centre line:
                lPoint1 = New Point(0, 0, myOD / 2)
                lPoint2 = New Point(0, 0, -myOD / 2)
                lPoint3 = New Point(0, L0 - L8, myOD / 2)
                lPoint4 = New Point(0, L0 - L8, -myOD / 2)

                ' The order 1, 4, 3, 2 makes edges 1-4 and 3-2 diagonals that cross at (0, (L0 -
                ' L8) / 2, 0), so the closed outline is two triangles meeting tip to tip; e.g. L0
                ' = 0.06 and L8 = 0.012 put the crossing at Y = 0.024.
                Dim lPolyline = New Polyline(New Point() {lPoint1, lPoint4, lPoint3, lPoint2})
                lPolyline.IsClosed = True
                VdFigures.Add(DirectCast(lPolyline.ToVdPolyline(doc, myColor), VectorDraw.Professional.vdPrimaries.vdFigure))

            End If

            Return VdFigures

        Else

            ' Only Female on port 1 with Male on port 2 selects the FemaleMale builders; every
            ' other pairing, such as Male-Female or Female-Female, falls to the MaleMale builders.
            If AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Female And
                    AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Male Then

                ' Within each thread pairing, TWO_WAY_ELBOW_90deg picks the angle builder and any
                ' other Ways value the straight one.
                If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then

                    Return SpareParts_RadiatorValve_Angle_FemaleMale(doc, AccessoryModel.Port1, AccessoryModel.Port2, AccessoryModel.PipeAccessoryTable.HandleColor, AccessoryModel.PipeAccessoryTable.OperationHandle, _
                                                                  L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14, _
                                                                  curveResolution, myColor, lAssemblyView)

                Else

                    Return SpareParts_RadiatorValve_Straight_FemaleMale(doc, AccessoryModel.Port1, AccessoryModel.Port2, AccessoryModel.PipeAccessoryTable.HandleColor, AccessoryModel.PipeAccessoryTable.OperationHandle, _
                                                                  L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14, _
                                                                  curveResolution, myColor, lAssemblyView)

                End If

            Else

                If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then

                    Return SpareParts_RadiatorValve_Angle_MaleMale(doc, AccessoryModel.Port1, AccessoryModel.Port2, AccessoryModel.PipeAccessoryTable.HandleColor, AccessoryModel.PipeAccessoryTable.OperationHandle, _
                                                                  L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14, _
                                                                  curveResolution, myColor, lAssemblyView)

                Else

                    Return SpareParts_RadiatorValve_Straight_MaleMale(doc, AccessoryModel.Port1, AccessoryModel.Port2, AccessoryModel.PipeAccessoryTable.HandleColor, AccessoryModel.PipeAccessoryTable.OperationHandle, _
                                                                  L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, L13, L14, _
                                                                  curveResolution, myColor, lAssemblyView)

                End If
            End If

        End If
    End Function
#End Region 'Methods

#Region "Edges Connection Points:"
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            ' For the straight valve port 1 is at the origin and port 2 at L0 - L8 on Y, both
            ' pointing along +Y. These are the two ends the straight outline spans. For the angle
            ' valve port 1 is at the end of the leg along -Z, pointing along +Z.
            Dim lPoint = New Point(0, 0, 0)
            Dim lLine As New Line(lPoint, New Point(lPoint.X, lPoint.Y + 1, lPoint.Z))
            ' Only TWO_WAY_ELBOW_90deg replaces the default point and line; every other Ways value
            ' keeps the straight layout.
            If AccessoryModel.PipeAccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg Then
                lPoint = New Point(0, 0, -L2)
                lLine = New Line(lPoint, New Point(lPoint.X, lPoint.Y, lPoint.Z + 1))
            End If
            Return New ConnectionPort(lLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Red, "Port1", Nothing, Nothing, 0.08)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            ' Port 2 is the same for both shapes; e.g. L0 = 0.06 and L8 = 0.012 give Y = 0.048.
            Dim lPoint = New Point(0, L0 - L8, 0)
            Dim lLine As New Line(lPoint, New Point(lPoint.X, lPoint.Y + 1, lPoint.Z))
            Return New ConnectionPort(lLine, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, System.Drawing.Color.Blue, "Port2", Nothing, Nothing, 0.08)
        End Get
    End Property
    ''' <summary>
    ''' Gives two ports, inlet first, freshly built so they follow the current dimensions and Ways.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        Dim cPorts As New ExtendedList(Of ConnectionPort)

        cPorts.Add(ConnectionPort1)
        cPorts.Add(ConnectionPort2)

        Return cPorts
    End Function
    ''' <summary>
    ''' Inlet gives port 1 and outlet port 2; any other direction returns Nothing, and forElement
    ''' and extraData are not used.
    ''' </summary>
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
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
