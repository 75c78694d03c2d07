' Models a vertical pipe riser in a piping project. The riser keeps no list of routes: it finds
' its pipe routes each time by scanning the project's routes for those whose RiserColumn refers
' back to it, and every other member builds on that scan. Fittings are ordered in one of two ways:
' for a single fluid, by absolute elevation (local Z plus floor elevation), or by walking upward
' route by route from the bottom fitting. The top supply and return fittings drive the air vent
' assignment and the Δz properties, which move a top stop end together with the pipe vertex that
' touches it. Project must be set before any route-based member is read, because all of them go
' through Project.PipeRoutes.
Imports VelmeMex.Architectural.Elements
Imports System.ComponentModel
Imports VelmeMex.Architectural.PresentationLogic
Imports VelmeMex.ApplicationFramework
Imports VelmeMex.Piping.Products
Imports VelmeMex.Geometry

Namespace Elements

    ''' <summary>
    ''' Name and Visible3D are backed by DataTypes wrappers, and the class implements the project's
    ''' ISerializable contract through guid.
    ''' </summary>
    Public Class RiserColumn
        Implements VelmeMex.DataTypes.ISerializable

        ''' <summary>
        ''' Typed as Object, so the Project property casts it on every read, and the two-argument
        ''' constructor writes it directly.
        ''' </summary>
        Public _Project As Object ' IProjectWithPiping
        Public Property Project As IProjectWithPiping
            Get
                Return CType(Me._Project, IProjectWithPiping)
            End Get
            Set(ByVal Value As IProjectWithPiping)
                Me._Project = Value
            End Set
        End Property

        ''' <summary>
        ''' Each new instance starts with a fresh Guid, and the setter lets a stored value replace
        ''' it.
        ''' </summary>
        Private _guid As Guid = System.Guid.NewGuid()
        Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(Value As Guid)
                _guid = Value
            End Set
        End Property

        Private _Name As New DataTypes.TString("", True, "", "", "Cat_General")

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Name is set through the property, so the value lands in the TString wrapper; the project
        ''' is stored without further checks.
        ''' </summary>
        Public Sub New(ByVal name As String, project As IProjectWithPiping)
            Me.Name = name
            _Project = project
        End Sub

        Public Property Name() As String
            Get
                Name = Me._Name.Value
            End Get
            Set(ByVal Value As String)
                Me._Name.Value = Value
            End Set
        End Property


        Private _Visible3D As New DataTypes.TBoolean(True, True, "", "", "", DataTypes.SchemaInfo.PropType.BooleanNative_YesOrNoThings, "YesNo", "")
        Public Property Visible3D() As Boolean
            Get
                Return Me._Visible3D.Value
            End Get
            Set(ByVal Value As Boolean)
                Me._Visible3D.Value = Value
            End Set
        End Property

        Private _AddAirVentsAtTop As New DataTypes.TBoolean(True, True, "", "", "Cat_General", DataTypes.SchemaInfo.PropType.BooleanNative_YesOrNoThings, "YesNo", "")

        ''' <summary>
        ''' Setting True equips the current top fittings once; setting False changes only the stored
        ''' flag and does not touch any fitting.
        ''' </summary>
        Property AddAirVentsAtTop() As Boolean
            Get
                Return Me._AddAirVentsAtTop.Value
            End Get
            Set(ByVal Value As Boolean)
                Me._AddAirVentsAtTop.Value = Value

                If Value = True Then
                    ' The lookup uses the user-installed pipe accessories library in the project's
                    ' units, so Project must already be set when this setter runs.
                    Dim pal As PipeAccessoriesLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, _
                                                                                                           VelmeMex.Libraries.LibraryType.UserInstalled, Me.Project.Units)
                    ' Only the primary function is constrained (automatic air vent valve); every
                    ' other filter is None.
                    Dim tables1 As List(Of PipeAccessoryTable) = pal.FindAccessories(PipeAccessoryTable.PrimaryFunction.AutomaticAirVentValve, _
                                                                                       PipeAccessoryTable.ModeOfOperation.None, _
                                                                                       PipeAccessoryTable.AccessoryMaterial.None, _
                                                                                       PipeAccessoryTable.NoOfWaysAndShape.None, _
                                                                                       PipeAccessoryTable.OperationHandleShape.None, _
                                                                                       PipeAccessoryTable.ColorOfHandle.None, _
                                                                                        ModelConnection.Connections.None, _
                                                                                       ModelConnection.ThreadStandard.None, _
                                                                                       ModelConnection.TypeOfThread.None, _
                                                                                       ModelConnection.Connections.None, _
                                                                                       ModelConnection.ThreadStandard.None, _
                                                                                       ModelConnection.TypeOfThread.None)
                    ' Only the first matching table is used, and only if it has at least one
                    ' model.
                    If tables1.Count > 0 AndAlso tables1(0).Models.Count > 0 Then
                        ' TopFitting returns the highest supply fitting by absolute elevation, and
                        ' only a stop end receives the vent.
                        Dim fitting As PipeFitting = Me.TopFitting(PipeRunningFluid.HeatingWaterSupply)
                        If fitting IsNot Nothing Then
                            If fitting.Type = PipeFitting.FittingType.StopEnd Then
                                fitting.AccessoryTable = tables1(0)
                                ' The last model in the table's list is chosen, e.g. with 3 models
                                ' this is Models(2).
                                fitting.AccessoryModel = tables1(0).Models(tables1(0).Models.Count - 1)
                            End If
                        End If

                        ' The return side is handled the same way, independently of whether a
                        ' supply fitting was found.
                        fitting = Me.TopFitting(PipeRunningFluid.HeatingWaterReturn)
                        If fitting IsNot Nothing Then
                            If fitting.Type = PipeFitting.FittingType.StopEnd Then
                                fitting.AccessoryTable = tables1(0)
                                fitting.AccessoryModel = tables1(0).Models(tables1(0).Models.Count - 1)
                            End If
                        End If

                        ' Every route of this riser is flagged for resketch, even if neither top
                        ' fitting was a stop end.
                        For Each route As PipeRoute In Me.PipeRoutes
                            route.NeedsResketch = True
                        Next

                    End If

                End If

            End Set
        End Property

        ''' <summary>
        ''' When the route count equals MaxConnections, all routes are returned; otherwise the
        ''' result leaves out routes with no FromElement and routes that have a stop-end fitting at
        ''' either end.
        ''' </summary>
        ReadOnly Property PipeRoutesSeenInRiserDiagram() As IList(Of PipeRoute)
            Get
                Dim uList As New List(Of PipeRoute)
                ' MaxConnections is 1 when the running application's Id is 22 and 2 otherwise.
                Dim MaxConnections% = If(VelmeMex.Applications.Application.Current.Id = 22, 1, 2)
                If Me.PipeRoutes.Count = MaxConnections Then
                    uList.AddRange(Me.PipeRoutes)
                Else
                    For Each route As PipeRoute In Me.PipeRoutes
                        If route.FromElement Is Nothing Then
                            ' dont add it
                        Else
                            ' A stop end at either end of the route excludes it, e.g. a short stub
                            ' that closes the top of the riser.
                            If TypeOf (route.FromElement) Is PipeFitting AndAlso (CType(route.FromElement, PipeFitting).Type = PipeFitting.FittingType.StopEnd) Then
                                Continue For
                            End If
                            If TypeOf (route.ToElement) Is PipeFitting AndAlso (CType(route.ToElement, PipeFitting).Type = PipeFitting.FittingType.StopEnd) Then
                                Continue For
                            End If
                            uList.Add(route)
                        End If
                    Next
                End If

                Return uList
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on each call by a full pass over Project.PipeRoutes, matching by
        ''' reference, so callers that read it repeatedly repeat the scan.
        ''' </summary>
        ReadOnly Property PipeRoutes() As IList(Of PipeRoute)
            Get
                Dim res As New List(Of PipeRoute)
                For Each route As PipeRoute In Project.PipeRoutes
                    If route.RiserColumn Is Me Then
                        res.Add(route)
                    End If
                Next
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Default property, so riser(flow) gives the highest fitting for that fluid, or Nothing
        ''' when the riser has no pipes of that fluid.
        ''' </summary>
        Default ReadOnly Property TopFitting(ByVal Flow As PipeRunningFluid) As PipeFitting
            Get
                Dim list As List(Of PipeFitting) = Me.FittingsSortedByElevation(Flow)
                If list.Count > 0 Then
                    Return list(list.Count - 1)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Collects the distinct From and To fittings of every pipe of the given fluid across all
        ''' routes, then keeps them in ascending absolute elevation with an insertion sort.
        ''' </summary>
        ReadOnly Property FittingsSortedByElevation(flow As PipeRunningFluid) As List(Of PipeFitting)
            Get
                Dim uList As New List(Of PipeFitting)
                For Each route In Me.PipeRoutes
                    For Each pi As ConnectionPipe In route.GetPipes(flow)

                        If pi.FromFitting IsNot Nothing Then
                            If uList.Contains(pi.FromFitting) = False Then
                                ' Absolute elevation adds the fitting's local Z to its floor's
                                ' elevation, e.g. Z 0.4 on a floor at 6.0 gives 6.4.
                                Dim z As Double = pi.FromFitting.Point.Z + pi.FromFitting.Floor.Elevation
                                ' Add fitting at appropriate place in the list
                                If uList.Count = 0 Then ' list is empty than add it
                                    uList.Add(pi.FromFitting)
                                Else
                                    ' The default position is the end of the list, so a fitting at
                                    ' or above every existing one is appended.
                                    Dim insertPos As Integer = uList.Count
                                    For i = 0 To uList.Count - 1

                                        Dim zExisting As Double = uList(i).Point.Z + uList(i).Floor.Elevation
                                        ' The strict comparison places a new fitting after any
                                        ' existing ones at equal elevation, e.g. a new 3.0 goes
                                        ' after an existing 3.0 and before 3.5.
                                        If z < zExisting Then
                                            insertPos = i
                                            Exit For
                                        End If

                                    Next
                                    uList.Insert(insertPos, pi.FromFitting)
                                End If
                            End If
                        End If
                        ' The To end goes through the same duplicate check and insertion, so a
                        ' fitting shared by two pipes appears only once.
                        If pi.ToFitting IsNot Nothing Then
                            If uList.Contains(pi.ToFitting) = False Then
                                Dim z As Double = pi.ToFitting.Point.Z + pi.ToFitting.Floor.Elevation
                                ' Add fitting at appropriate place in the list
                                If uList.Count = 0 Then ' list is empty than add it
                                    uList.Add(pi.ToFitting)
                                Else
                                    Dim insertPos As Integer = uList.Count
                                    For i = 0 To uList.Count - 1

                                        Dim zExisting As Double = uList(i).Point.Z + uList(i).Floor.Elevation
                                        If z < zExisting Then
                                            insertPos = i
                                            Exit For
                                        End If

                                    Next
                                    uList.Insert(insertPos, pi.ToFitting)
                                End If
                            End If
                        End If
                    Next
                Next

                Return uList
            End Get

        End Property

        ''' <summary>
        ''' String conversion shows the riser's name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Name
        End Function

        ''' <summary>
        ''' Gives the vertical gap between the highest fitting of the fluid and the one just below
        ''' it, or 0 when there are fewer than two fittings.
        ''' </summary>
        Private Function getDistanceOfTopFittingWithPrevious(flow As PipeRunningFluid) As Double
            Dim list As List(Of PipeFitting) = Me.FittingsSortedByElevation(flow)
            If list.Count > 1 Then
                Dim uTopFitting As PipeFitting = list(list.Count - 1)
                ' Example: top at 6.4 and previous at 5.5 give dz 0.9.
                Dim z1 As Double = uTopFitting.Point.Z + uTopFitting.Floor.Elevation

                Dim uPrevFitting As PipeFitting = list(list.Count - 2)
                Dim z2 As Double = uPrevFitting.Point.Z + uPrevFitting.Floor.Elevation

                ' Abs keeps the result non-negative, even when the two fittings share an
                ' elevation.
                Dim dz As Double = Math.Abs(z1 - z2)

                Return dz
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' Reads and sets the supply-side gap below the top fitting.
        ''' </summary>
        Public Property TopDZ1() As Double
            ''' <summary>
            ''' This must not be a change of Z only but also a change of vertex location,
            ''' otherwise Z2D and Z3D values are not equal and inconsistent due to rounding errors.
            ''' </summary>
            Get
                Return Me.getDistanceOfTopFittingWithPrevious(PipeRunningFluid.HeatingWaterSupply)
            End Get
            Set(ByVal Value As Double)
                ' Values of 0.005 or less are ignored, so the gap cannot be set to zero or
                ' negative here.
                If Value > 0.005 Then
                    Dim dz = Me.getDistanceOfTopFittingWithPrevious(PipeRunningFluid.HeatingWaterSupply)
                    Dim uTopFittingSupply As PipeFitting = Me.TopFitting(PipeRunningFluid.HeatingWaterSupply)
                    If uTopFittingSupply IsNot Nothing AndAlso uTopFittingSupply.Type = PipeFitting.FittingType.StopEnd Then
                        ' The change is relative: with a current gap of 0.9 and a new value of
                        ' 1.2, deltaZ is 0.3 and the fitting rises by 0.3.
                        Dim deltaZ = Value - dz
                        uTopFittingSupply.Point.Z += deltaZ
                        ' Only the first connected pipe that has this fitting at one end gets its
                        ' end vertex moved; the loop stops there.
                        For Each route As ConnectionPipe In uTopFittingSupply.ConnectedPipes
                            If route.FromFitting Is uTopFittingSupply Then
                                ' The fitting is the pipe's From end, so the first polyline vertex
                                ' moves with it.
                                route.Polyline.Vertexes(0).Z += deltaZ
                                Exit For
                            ElseIf route.ToFitting Is uTopFittingSupply Then
                                ' The fitting is the pipe's To end, so the last polyline vertex
                                ' moves with it.
                                route.Polyline.Vertexes(route.Polyline.Vertexes.Count - 1).Z += deltaZ
                                Exit For
                            End If
                        Next
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reads and sets the return-side gap below the top fitting, the same way TopDZ1 does for
        ''' supply.
        ''' </summary>
        Public Property TopDZ2() As Double
            ''' <summary>
            ''' This must not be a change of Z only but also a change of vertex location,
            ''' otherwise Z2D and Z3D values are not equal and inconsistent due to rounding errors.
            ''' </summary>
            Get
                Return Me.getDistanceOfTopFittingWithPrevious(PipeRunningFluid.HeatingWaterReturn)
            End Get
            Set(ByVal Value As Double)
                ' The same 0.005 threshold and relative shift apply to the return fluid's top stop
                ' end.
                If Value > 0.005 Then
                    Dim dz = Me.getDistanceOfTopFittingWithPrevious(PipeRunningFluid.HeatingWaterReturn)
                    Dim uTopFitting As PipeFitting = Me.TopFitting(PipeRunningFluid.HeatingWaterReturn)
                    If uTopFitting IsNot Nothing AndAlso uTopFitting.Type = PipeFitting.FittingType.StopEnd Then
                        Dim deltaZ = Value - dz
                        uTopFitting.Point.Z += deltaZ
                        For Each route As ConnectionPipe In uTopFitting.ConnectedPipes
                            If route.FromFitting Is uTopFitting Then
                                route.Polyline.Vertexes(0).Z += deltaZ
                                Exit For
                            ElseIf route.ToFitting Is uTopFitting Then
                                route.Polyline.Vertexes(route.Polyline.Vertexes.Count - 1).Z += deltaZ
                                Exit For
                            End If
                        Next
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Schema and unit settings for the Δz1 value, formatted with the .NET N3 pattern (three
        ''' decimals); Δz2 below mirrors them.
        ''' </summary>
        Private _TopDZ1Schema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "Δz1", "N3", Decimal.MinValue, Decimal.MaxValue, 0.1D)
        Private _TopDZ1Unit As Integer = 801
        Private _TopDZ2Schema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0, "Δz2", "N3", Decimal.MinValue, Decimal.MaxValue, 0.1D)
        Private _TopDZ2Unit As Integer = 801


        ''' <summary>
        ''' Joins the pipes of every route, each fetched with the Undefined fluid.
        ''' </summary>
        Public Function GetPipes() As IEnumerable(Of ConnectionPipe)
            Return PipeRoutes.SelectMany(Function(pr) pr.GetPipes(PipeRunningFluid.Undefined))
        End Function

        ''' <summary>
        ''' Walks from BottomPipeFitting upward, one route at a time, through NextUpperPipeFitting,
        ''' until no higher neighbour is found.
        ''' </summary>
        Public ReadOnly Property FittingsSortedByElevation() As List(Of PipeFitting)
            Get
                Dim segments As List(Of PipeFitting) = New List(Of PipeFitting)
                Dim bottomFitting As PipeFitting = Me.BottomPipeFitting
                ' Returns an empty list when there is no bottom fitting.
                If bottomFitting Is Nothing Then Return segments

                segments.Add(bottomFitting)
                Dim actFitting As PipeFitting = Me.NextUpperPipeFitting(bottomFitting)
                Do While actFitting IsNot Nothing
                    segments.Add(actFitting)
                    actFitting = Me.NextUpperPipeFitting(actFitting)
                Loop

                Return segments
            End Get
        End Property

        ''' <summary>
        ''' Returns the fitting at the other end of the first route that links BottomFitting to a
        ''' higher fitting; both route ends must be PipeFittings.
        ''' </summary>
        Public ReadOnly Property NextUpperPipeFitting(BottomFitting As PipeFitting) As PipeFitting
            Get
                For Each route In Me.PipeRoutes
                    If TypeOf route.FromElement Is PipeFitting AndAlso TypeOf route.ToElement Is PipeFitting Then
                        Dim fitting1 = CType(route.FromElement, PipeFitting)
                        Dim fitting2 = CType(route.ToElement, PipeFitting)
                        If fitting1 Is BottomFitting Then
                            ' On the same floor the local Z decides, e.g. 2.8 above 0.2; on
                            ' different floors only the floor elevations are compared.
                            If fitting2.Floor = BottomFitting.Floor Then
                                If fitting2.Point.Z > BottomFitting.Point.Z Then
                                    Return fitting2
                                End If
                            Else
                                If fitting2.Floor.Elevation > BottomFitting.Floor.Elevation Then
                                    Return fitting2
                                End If
                            End If
                        End If
                        ' The given fitting may be at either end of a route, so route direction
                        ' does not decide which end counts as upper.
                        If fitting2 Is BottomFitting Then
                            If fitting1.Floor = BottomFitting.Floor Then
                                If fitting1.Point.Z > BottomFitting.Point.Z Then
                                    Return fitting1
                                End If
                            Else
                                If fitting1.Floor.Elevation > BottomFitting.Floor.Elevation Then
                                    Return fitting1
                                End If
                            End If
                        End If
                    End If
                Next
                ' Nothing here ends the upward walk in FittingsSortedByElevation().
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Uses the same tests as NextUpperPipeFitting but returns the route that links
        ''' BottomFitting to the upper fitting.
        ''' </summary>
        Public ReadOnly Property UpperPipeRoute(BottomFitting As PipeFitting) As PipeRoute
            Get
                For Each route In Me.PipeRoutes
                    If TypeOf route.FromElement Is PipeFitting AndAlso TypeOf route.ToElement Is PipeFitting Then
                        Dim fitting1 = CType(route.FromElement, PipeFitting)
                        Dim fitting2 = CType(route.ToElement, PipeFitting)
                        If fitting1 Is BottomFitting Then
                            If fitting2.Floor = BottomFitting.Floor Then
                                If fitting2.Point.Z > BottomFitting.Point.Z Then
                                    Return route
                                End If
                            Else
                                If fitting2.Floor.Elevation > BottomFitting.Floor.Elevation Then
                                    Return route
                                End If
                            End If
                        End If
                        If fitting2 Is BottomFitting Then
                            If fitting1.Floor = BottomFitting.Floor Then
                                If fitting1.Point.Z > BottomFitting.Point.Z Then
                                    Return route
                                End If
                            Else
                                If fitting1.Floor.Elevation > BottomFitting.Floor.Elevation Then
                                    Return route
                                End If
                            End If
                        End If
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Picks the route end on the lowest floor; only floor elevations are compared, so two ends
        ''' on the same floor are not ordered by Z.
        ''' </summary>
        Public ReadOnly Property BottomPipeFitting() As PipeFitting
            Get
                Dim uBottomElement As PipeFitting = Nothing
                If PipeRoutes.Count > 0 Then
                    ' The start value comes from the first route; when both ends share a floor
                    ' elevation, the ToElement is taken.
                    If PipeRoutes(0).FromElement.Floor.Elevation >= PipeRoutes(0).ToElement.Floor.Elevation Then
                        uBottomElement = CType(PipeRoutes(0).ToElement, PipeFitting)
                    Else
                        uBottomElement = CType(PipeRoutes(0).FromElement, PipeFitting)
                    End If
                End If

                ' A later end replaces the current choice only when its floor is strictly lower,
                ' so among equal floors the earliest one found is kept.
                For Each route As PipeRoute In Me.PipeRoutes
                    If route.FromElement.Floor.Elevation < uBottomElement.Floor.Elevation Then
                        uBottomElement = CType(route.FromElement, PipeFitting)
                    End If
                    If route.ToElement.Floor.Elevation < uBottomElement.Floor.Elevation Then
                        uBottomElement = CType(route.ToElement, PipeFitting)
                    End If
                Next
                Return uBottomElement
            End Get
        End Property

        ''' <summary>
        ''' Finds the lowest absolute Z over all pipe end points, then returns the first floor in
        ''' elevation order whose range contains it.
        ''' </summary>
        Public ReadOnly Property BottomFloor() As Floor
            Get
                ' Sentinel start values; with no pipes minZ stays 99999.
                Dim maxZ As Double = -99999
                Dim minZ As Double = 99999

                For Each route As PipeRoute In Me.PipeRoutes
                    For Each pi As ConnectionPipe In route.GetPipes(PipeRunningFluid.Undefined)
                        Dim zValue As Double
                        ' Both end points are measured against the pipe's own floor elevation.
                        zValue = pi.FromPoint.Z + pi.Floor.Elevation
                        If zValue > maxZ Then maxZ = zValue
                        If zValue < minZ Then minZ = zValue
                        zValue = pi.ToPoint.Z + pi.Floor.Elevation
                        If zValue > maxZ Then maxZ = zValue
                        If zValue < minZ Then minZ = zValue
                    Next
                Next
                Dim upFloors = Me.Project.Building.Floors_SortedByElevation
                For Each fl In upFloors
                    If fl.IsZInsideFloor(minZ) Then
                        Return fl
                    End If
                Next
                ' When no floor contains minZ, the lowest floor, index 0 of the sorted list, is
                ' returned.
                Return (Me.Project.Building.Floors_SortedByElevation(0))
            End Get
        End Property

        ''' <summary>
        ''' Mirrors BottomFloor but uses the highest absolute Z over all pipe end points.
        ''' </summary>
        Public ReadOnly Property TopFloor() As Floor
            Get
                Dim maxZ As Double = -99999
                Dim minZ As Double = 99999

                For Each route As PipeRoute In Me.PipeRoutes
                    For Each pi As ConnectionPipe In route.GetPipes(PipeRunningFluid.Undefined)
                        Dim zValue As Double
                        zValue = pi.FromPoint.Z + pi.Floor.Elevation
                        If zValue > maxZ Then maxZ = zValue
                        If zValue < minZ Then minZ = zValue
                        zValue = pi.ToPoint.Z + pi.Floor.Elevation
                        If zValue > maxZ Then maxZ = zValue
                        If zValue < minZ Then minZ = zValue
                    Next
                Next
                Dim upFloors = Me.Project.Building.Floors_SortedByElevation
                upFloors.Reverse()
                For Each fl In upFloors
                    ' The first floor in upFloors whose range contains maxZ is returned.
                    If fl.IsZInsideFloor(maxZ) Then
                        Return fl
                    End If
                Next
                ' When no floor contains maxZ, the entry at index Floors.Count - 1 of the sorted
                ' list is returned, so Building.Floors must be non-empty.
                Return (Me.Project.Building.Floors_SortedByElevation(Me.Project.Building.Floors.Count - 1))
            End Get
        End Property


        ''' <summary>
        ''' Both side widths are the constant 40, whatever the riser's contents.
        ''' </summary>
        Public ReadOnly Property WidthRight As Double
            Get
                Return 40
            End Get
        End Property

        Public ReadOnly Property WidthLeft As Double
            Get
                Return 40
            End Get
        End Property

        ''' <summary>
        ''' Returns a new empty list for any floor.
        ''' </summary>
        ReadOnly Property ConnectedElemenstToOneFloor(floor As Floor) As IList(Of Architectural.Elements.Element)
            Get
                Dim elements As New List(Of Element)
                Return elements
            End Get
        End Property

        ''' <summary>
        ''' Returns a point at the start of the first pipe of the requested fluid, searching every
        ''' route's pipes in order.
        ''' </summary>
        Public Function GetConnectionPoint(fluid As PipeRunningFluid) As ConnectionPoint

            ' First throws InvalidOperationException when no pipe of this riser has the given
            ' fluid.
            Dim pipe = Me.PipeRoutes.SelectMany(Function(pr) pr.GetPipes(PipeRunningFluid.Undefined)).First(Function(p) p.PipeFluid = fluid)
            ' The point is placed at FromPoint of the pipe polyline's first segment; the other
            ' constructor arguments are Nothing or Undefined values.
            Return New ConnectionPoint(pipe.Polyline.FirstSegment.FromPoint, Nothing, PipeRunningFluid.Undefined, ModelConnection.Directions.undefined, Nothing, ConnectionPort.ConnectionTypes.Undefined)

        End Function

    End Class

End Namespace
