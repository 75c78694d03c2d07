' Delegates all 3D geometry to SpareParts_AirVentValveAutomatic, passing Port1, selected
' dimensions, a placement matrix and the view flags. It exposes a single inlet port at the origin.
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry

Namespace Products.Sketches.Accessories
Public Class AirVentValveAutomatic
Inherits InformationModeler

    Sub New(ByVal Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D, ByVal MyColor As System.Drawing.Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' An empty list, not Nothing, is returned when any of L0, L1 or L2 is zero; no other
        ' dimension is checked.
        Dim Figures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ' Ellen≈rzÈs
        If Me.L0 = 0 Or Me.L1 = 0 Or Me.L2 = 0 Then Return Figures

        ' A newly constructed matrix to which this code applies no rotation or translation, passed
        ' as the placement for the helper's output.
        Dim MainMatrix As New VectorDraw.Geometry.Matrix

        ' The helper's list is returned as is, so the local list above is only returned by the
        ' early exit; L3, L4 and L7 are not passed.
        Return PipeAccessorySketches.SpareParts_AirVentValveAutomatic(doc, Me.AccessoryModel.Port1, Me.L0, Me.L1, Me.L2, Me.L5, Me.L6, Me.L8, MainMatrix, CurveResolution, MyColor, lAssemblyView)
    End Function

#Region "Connection Ports"

    ''' <summary>
    ''' The port line runs one unit along +Z from the origin, unlike the +Y lines used by the other
    ''' two-port classes here; a new instance is built on every read.
    ''' </summary>
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim P1 As Point = Point.Zero
            Dim Ln As New Line(P1, New Point(P1.X, P1.Y, P1.Z + 1))

            Return New ConnectionPort(Ln, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , System.Drawing.Color.Red, "Port1")
        End Get
    End Property

    Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        Dim ReturnList As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        ReturnList.Add(Me.ConnectionPort1)

        Return ReturnList
    End Function

    ''' <summary>
    ''' Only Inlet maps to a port; Outlet and every other direction return Nothing.
    ''' </summary>
    Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort

        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return Me.ConnectionPort1
        End Select

        Return Nothing
    End Function

#End Region

End Class
End Namespace
