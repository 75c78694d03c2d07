' Builds the 3D figures and two connection ports for a compressed ball valve. After the same
' zero-length guard and zero-resolution outline used by the other accessories, all body geometry
' is produced by one shared sketch routine, which receives the port, handle settings and
' dimensions L0 to L12. The ports are fixed at the origin and at L0 along +Y.
Imports VelmeMex.Geometry

Namespace Products.Sketches.Accessories


    Public Class BallValveCompressed
        Inherits InformationModeler

        Sub New(ByVal Model As PipeAccessoryModel)
            MyBase.New(Model)
        End Sub

        ''' <summary>
        ''' Unlike the motor valve, this method builds no profile or matrices itself. The returned
        ''' list is whatever the shared routine produces, and lAssemblyView is passed straight
        ''' through to it.
        ''' </summary>
        Overrides Function GetAccessoryModel3DFigures(ByVal doc As VectorDraw.Professional.vdObjects.vdDocument, ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D, ByVal MyColor As Color, ByVal lAssemblyView As Boolean, ByVal CurveResolution As Integer, Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            Dim aColl As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            ' Either main length being zero gives an empty list, not Nothing.
            If L0 = 0 Or L1 = 0 Then Return aColl

            ' With zero resolution, only a flat outline through the corners at y = 0 and y = L0, z
            ' = ±OD/2 is returned.
            If CurveResolution = 0 Then
                Dim p0 As New Point(0, 0, Pipe1_OD / 2)
                Dim p1 As New Point(0, 0, -Pipe1_OD / 2)
                Dim p2 As New Point(0, L0, Pipe1_OD / 2)
                Dim p3 As New Point(0, L0, -Pipe1_OD / 2)
                Dim mP As New Polyline(p0, p3, p2, p1)

                mP.IsClosed = True
                Dim mainSquare As VectorDraw.Professional.vdFigures.vdPolyline = mP.ToVdPolyline(doc, MyColor)
                aColl.Add(mainSquare)

                Return aColl
            End If

            ' ----------------------------------- COMPRESSED BALL VALVE --------------------------------------------------------
            Return PipeAccessorySketches.SpareParts_BallValve_Compressed(doc, AccessoryModel.Port1, AccessoryModel.PipeAccessoryTable.HandleColor, AccessoryModel.PipeAccessoryTable.OperationHandle, L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, L11, L12, CurveResolution, MyColor, lAssemblyView)

        End Function

        Public ReadOnly Property ConnectionPort1 As ConnectionPort
            Get
                Dim p1 As Point = Point.Zero
                Dim LN As New Line(p1, New Point(p1.X, p1.Y + 1, p1.Z))
                Return New ConnectionPort(LN, AccessoryModel.Port1, ModelConnection.Directions.Inlet,
                                         ConnectionPort.ConnectionTypes.PipeAccessory,
                                         Elements.PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
            End Get
        End Property

        ''' <summary>
        ''' The outlet sits at the full length L0, with no L8 deduction for male threads as in the
        ''' motor-operated valve.
        ''' </summary>
        Public ReadOnly Property ConnectionPort2 As ConnectionPort
            Get
                Dim p2 As New Point(0, L0, 0)
                Dim LN As New Line(p2, New Point(p2.X, p2.Y + 1, p2.Z))
                Return New ConnectionPort(LN, AccessoryModel.Port2, ModelConnection.Directions.Outlet,
                                         ConnectionPort.ConnectionTypes.PipeAccessory,
                                         Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2", Nothing, Nothing, 0.08)
            End Get
        End Property

        ''' <summary>
        ''' Returns a new list with the inlet port first, then the outlet port.
        ''' </summary>
        Public Overloads Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)

            Dim ports As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
            ports.Add(ConnectionPort1)
            ports.Add(ConnectionPort2)

            Return ports

        End Function

        ''' <summary>
        ''' Inlet gives port 1, Outlet gives port 2, and any other direction gives Nothing;
        ''' forElement and extraData are ignored.
        ''' </summary>
        Public Overloads Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
            Select Case flow
                Case ModelConnection.Directions.Inlet
                    Return ConnectionPort1
                Case ModelConnection.Directions.Outlet
                    Return ConnectionPort2
                Case Else
                    Return Nothing
            End Select
        End Function

    End Class

End Namespace
