Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches.Accessories
''' <summary>
''' Balancing valve with a straight body from Y = 0 to Y = L0. Port1 is at the start and Port2 at
''' the end.
''' </summary>
Public Class DynamicBalancingValveWithSensorHolder_Giacomini

    Inherits InformationModeler

    Public Sub New(ByVal Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

#Region " Main 3D Representation Method "

    Public Overrides Function GetAccessoryModel3DFigures(
     ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
     ByVal renderMode As VelmeMex.Drawings.ViewTypes3D,
     ByVal myColor As Color,
     ByVal lAssemblyView As Boolean,
     ByVal curveResolution As Integer,
     Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VdFigure)

        Dim Figures As New List(Of VdFigure)
        ' If either L0 or L1 is zero, an empty list is returned.
        If L0 = 0 Or L1 = 0 Then Return Figures


        ' Resolution 0 gives one closed polyline over the corners of an L0 by Pipe1_OD extent in
        ' the YZ plane.
        If curveResolution = 0 Then 'OK---------------------------------------------------------
            Dim D As Double = Pipe1_OD
            Dim P1 As Point = New Point(0, 0, D / 2)
            Dim P2 As Point = New Point(0, 0, -D / 2)
            Dim P3 As Point = New Point(0, L0, D / 2)
            Dim P4 As Point = New Point(0, L0, -D / 2)


            Dim pline As New Polyline({P1, P4, P3, P2})
            pline.IsClosed = True
            Dim P As vdPolyline = pline.ToVdPolyline(doc, myColor)
            Figures.Add(P)
            '--------------------------------------------------------------------------------------

            Return Figures
        End If


        '----------------------------------------------------------------------------------------'
        'It is the first simplified model of the dynamic balacing vavle------------------------
        '----------------------------------------------------------------------------------------
        Dim mt1 As VectorDraw.Geometry.Matrix

        ' The body spans 0 to L0, and 2 * L2 is passed as its width.
        Figures.AddRange(PipeAccessorySketches.SpareParts_BodyFemaleFemale(doc, AccessoryModel.Port1, _
                                                                            L0, 2 * L2, L5, L6, Nothing, _
                                                                            curveResolution, myColor, lAssemblyView))


        Dim L_ar, Dx As Double 'Ararow dimentions
        ' The arrow length is half the span between the L6 ends, centred at L0 / 2. Example: L0 =
        ' 100 and L6 = 15 give L_ar = 35, placed from Y = 32.5.
        L_ar = (L0 - 2 * L6) / 2
        Dx = 0.005
        mt1 = New Matrix
        mt1.RotateYMatrix(-Math.PI / 2)
        ' The two arrows sit on either side of the body at X = L2 and X = -L2, each shifted by Dx
        ' / 2.
        mt1.TranslateMatrix(L2 + Dx / 2, L0 / 2 - L_ar / 2, 0)
        Figures.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, Color.Black, L_ar, Dx, mt1))
        '---
        mt1 = New Matrix
        mt1.RotateYMatrix(-Math.PI / 2)
        mt1.TranslateMatrix(-L2 + Dx / 2, L0 / 2 - L_ar / 2, 0)
        Figures.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, Color.Black, L_ar, Dx, mt1))


        ' Fixed at 20 sides whatever curveResolution is.
        Dim poly_cyl As Polyline = Polyline.GetNGon(New Point(0, 0, 0), 20, L3 / 2) 'It is a polyline
        Dim mt2 As New Matrix
        ' Tilted -30° about X, lowered L5 / 2 in Z, and extruded over Lx = L0 - 2 * L6, the length
        ' between the ends.
        mt2.RotateXMatrix(-Math.PI / 6)
        mt2.TranslateMatrix(0, L0 / 3, -L5 / 2)

        Dim Lx As Double = L0 - 2 * L6
        Figures.Add(drawings.commonSketches.GetPolyfaceFromExtrusion(doc, poly_cyl, Lx, True, myColor, mt2))
        '--------------------------------------------------------------------------------
        '--------------------------------------------------------------------------------
        Dim poly_cyl1 As Polyline = Polyline.GetNGon(New Point(0, 0, 0), curveResolution, L4 / 3)
        '--------------------------------------------------------------------------------
        Dim mt4 As New Matrix
        ' Two cylinders of radius L4 / 3, both tilted +30° about X.
        mt4.RotateXMatrix(Math.PI / 6)
        mt4.TranslateMatrix(0, L0 / 4, 0)
        Figures.Add(drawings.commonSketches.GetPolyfaceFromExtrusion(doc, poly_cyl1, L5, True, myColor, mt4))
        '--------------------------------------------------------------------------------
        Dim mt5 As New Matrix
        mt5.RotateXMatrix(Math.PI / 6)
        ' 0.866 is cos 30°, the same angle as the π/6 tilt. Example: L4 = 10 moves the second
        ' cylinder 11.55 along Y and makes it 5.77 longer than the first.
        mt5.TranslateMatrix(0, L0 / 4 + L4 / 0.866, 0)
        Figures.Add(drawings.commonSketches.GetPolyfaceFromExtrusion(doc, poly_cyl1, L5 + L4 / 0.866 / 2, True, myColor, mt5))

        Return Figures

    End Function

#End Region 'Main 3D Representation Method

#Region " ModelConnection Ports "

    'So The Identification of the ports (Inlet or Outlet - Direction of Flow) is NOT Related to the port number. 
    '  Accessory Ports use consequent series of numbers in respect to connection def point location (1...to connection ports count) - starting from home
    ' The way the ModelConnection port flow is identified is as FOLLOWS 
    '    According to that the ModelConnection direction is defined for 
    '        InputToModel (to IN of the pipe accessory) OR   OutputToModel (to OUT of pipe accessory) 
    '    Try to follow the convention  Input and Output from the Pipeline side. OutputToModel is the flow coming from the pipe into the accessory

    Public ReadOnly Property ConnectionPort1() As ConnectionPort
        Get
            Dim W1 As Double = 0
            ' A male threaded end moves the connection point L8 in from the body end. Any other
            ' end keeps it at Y = 0.
            If AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then W1 = L8

            Dim Start_point As New Point(0, W1, 0)
            Dim Vec1 As New Line(Start_point, New Point(0, W1 + 1, 0))

            Return New ConnectionPort(Vec1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, _
                                                VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Red, "Port1")

        End Get
    End Property

    Public ReadOnly Property ConnectionPort2() As ConnectionPort
        Get

            Dim W2 As Double = 0
            ' Same rule as Port1, measured back from L0, so the point moves toward the body
            ' centre.
            If AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then W2 = L8

            Dim Start_point As New Point(0, L0 - W2, 0)
            ' Both port vectors point along +Y, the same direction as the body axis.
            Dim Vec1 As New Line(Start_point, New Point(0, Start_point.Y + 1, 0))

            Return New ConnectionPort(Vec1, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, _
                                                VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Red, "Port2")
        End Get
    End Property

    Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        Dim L As New ExtendedList(Of ConnectionPort)
        L.Add(ConnectionPort1)
        L.Add(ConnectionPort2)
        Return L
    End Function

    'Connection Port at specific direction and nominal diameter - by default is Physical Connection Port
    Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return ConnectionPort1
            Case ModelConnection.Directions.Outlet
                Return ConnectionPort2
        End Select
        Return Nothing
    End Function

#End Region 'ModelConnection Ports

End Class
End Namespace
