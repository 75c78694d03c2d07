' Represents a pipe fitting: the node where up to three pipes meet, with a symbol in 2D and a
' catalogue accessory model in 3D. UpdateGeometry rebuilds ConnectedPipes by scanning the building
' for pipes whose ends point at this fitting, and most other members read that list.
' FindAccessoryModel then picks a catalogue model from the pipe count, the turn angle and the pipe
' sizes. GetConnectionPorts and PipeLinks build ports and links from the port slots given by
' ConnectedPipesToPorts. Floor and Point must be set before Initialize runs, and ports, links and
' 3D figures appear only once an accessory model is assigned.
Imports System.ComponentModel
Imports System.Text
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.Sketches.Accessories
Imports VelmeMex.Products
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem.Text
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports Box = VelmeMex.Geometry.Box
Imports Rectangle = VelmeMex.Geometry.Rectangle

Namespace Elements

    ''' <summary>
    ''' A fitting node shared by connection pipes: it stores its point, floor, project and a
    ''' table/model pair from the accessory catalogue. Everything about its connections is derived
    ''' from ConnectedPipes and ConnectedPipesToPorts.
    ''' </summary>
    <DebuggerDisplay("PipeFitting {Name}")>
    Public Class PipeFitting
        Inherits Element
        Implements IHasProductReferences, IHasResources, INeedsInitialization, IPipeConnectableElement, ICountable, IBoqGroupable

        ''' <summary>
        ''' The fitting counts as visible in 2D when at least one connected pipe is visible in 2D,
        ''' so a fitting with no pipes reports False.
        ''' </summary>
        Public Overloads Overrides Property Visible2D As Boolean
            Get
                For Each pipe As ConnectionPipe In ConnectedPipes
                    If pipe.Visible2D Then Return True
                Next
                Return False
            End Get
            Set(value As Boolean)
                Me._Visible2D.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Follows the pipes the same way as Visible2D, here using each pipe's 3D visibility.
        ''' </summary>
        Public Overloads Overrides Property Visible3D As Boolean
            Get
                For Each pipe As ConnectionPipe In ConnectedPipes
                    If pipe.Visible3D Then Return True
                Next
                Return False
            End Get
            Set(value As Boolean)
                Me._Visible3D.Value = value
            End Set
        End Property

        ''' <summary>
        ''' These hold the catalogue table and model chosen for this fitting. They are read through
        ''' AccessoryTable and AccessoryModel and handed out together by GetProductReferences.
        ''' </summary>
        Private _AccessoryTable As New ObjectReference, _AccessoryModel As New ObjectReference

        ''' <summary>
        ''' Type returns only Elbow, Branch and StopEnd; the other values come from elsewhere.
        ''' </summary>
        Public Enum FittingType
            Elbow = 0
            Branch
            StopEnd
            ''' <summary>A straight joint between two pipes in line.</summary>
            Coupling
            ''' <summary>A V-valve: its branches leave straight from the fitting (drawn without elbows in the hydronic tree).</summary>
            VValve
        End Enum

        Public Enum Size
            Undefined = 0
            Regular = 1
            XL = 2
        End Enum

        ''' <summary>
        ''' Backs FittingSizing. The value is stored as an integer with an open range and shown as
        ''' an enumeration in the accessory category.
        ''' </summary>
        Private _FittingSizing As TInteger = New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Accessory", SchemaInfo.PropType.Enumeration, "")

        ''' <summary>
        ''' Returns exactly one reference, pairing this fitting with its current table and model
        ''' references, even when both are empty.
        ''' </summary>
        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim ProductReferences As New List(Of IProductReference)
            ProductReferences.Add(New ProductReference(Me, Me._AccessoryTable, Me._AccessoryModel))
            Return ProductReferences
        End Function

        ''' <summary>
        ''' Leaves project, floor and point at their defaults. Floor must be set before Initialize,
        ''' because UpdateGeometry reads Floor.Building.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Creates a fitting at a point on a floor and, when a model is given, stores the project's
        ''' own matching table and model rather than the objects passed in.
        ''' </summary>
        Public Sub New(ByVal project As IProjectWithPiping, name As String, point As Point, ByVal fittingModel As PipeAccessoryModel, ByVal floor As Floor)
            Me._Project = project

            Me.Name = name
            Me.Point = New Point(point)
            If fittingModel IsNot Nothing Then
                ' GetSameAccessoryTable and GetSameAccessoryModel map the catalogue objects onto
                ' the project's instances, so every fitting of a project shares the same table and
                ' model objects.
                Me._AccessoryTable.Obj = project.GetSameAccessoryTable(fittingModel.PipeAccessoryTable)
                Me._AccessoryModel.Obj = project.GetSameAccessoryModel(fittingModel)
            End If
            Me.Floor = floor

            ' Initialize runs last because UpdateGeometry needs Name, Point and Floor in place to
            ' find the connected pipes and size the bounding box.
            Me.Initialize()
        End Sub

        ''' <summary>
        ''' Initialization only rebuilds geometry: the connected pipe list and the bounding box.
        ''' </summary>
        Public Sub Initialize() Implements INeedsInitialization.Initialize
            Me.UpdateGeometry(Nothing)
        End Sub

        ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return "Heating.Elements.PipeFitting"
            End Get
        End Property


        ''' <summary>
        ''' Drawing color for the 2D symbol when the fitting is neither selected nor on a background
        ''' floor.
        ''' </summary>
        Public Property Color As System.Drawing.Color
            Get
                Return Me._Color.SystemColor
            End Get
            Set(value As System.Drawing.Color)
                Me._Color.SystemColor = value
            End Set
        End Property
        ''' <summary>
        ''' Default color is red; the TColor keeps it under the appearance category.
        ''' </summary>
        Private _Color As New TColor(Drawing.Color.Red, True, "", "", "Cat_Appearance", SchemaInfo.PropType.Color, "")

        ''' <summary>
        ''' Joins the connected pipe names with colons and trims the last one. For pipes P1 and P2
        ''' this gives "P1:P2"; with no pipes it gives an empty string.
        ''' </summary>
        Public ReadOnly Property PipeConnectionsText As String
            Get
                Dim txt As String = ""
                Me.ConnectedPipes.ToList.ForEach(Sub(cp) txt &= $"{cp.Name}:")
                Return txt.TrimEnd(":"c)
            End Get
        End Property

        ''' <summary>
        ''' Setting a table also resets the model: to the project's copy of the table's first model,
        ''' or to Nothing when the table is Nothing or has no models.
        ''' </summary>
        Public Property AccessoryTable As PipeAccessoryTable
            Get
                Return Me._AccessoryTable.Obj
            End Get
            Set(value As PipeAccessoryTable)
                Me._AccessoryTable.Obj = value
                If value Is Nothing OrElse value.Models.Count = 0 Then
                    Me._AccessoryModel.Obj = Nothing
                Else
                    Me._AccessoryModel.Obj = Me.Project.GetSameAccessoryModel(value.Models(0))
                End If

            End Set
        End Property

        ''' <summary>
        ''' Re-runs model selection and assigns the result. When no model can be found the current
        ''' one stays.
        ''' </summary>
        Public Sub Resize()
            Dim fittingModel As PipeAccessoryModel = Me.FindAccessoryModel
            If fittingModel Is Nothing Then Return
            Me.AccessoryModel = fittingModel
        End Sub

        ''' <summary>
        ''' Setting Nothing is ignored, so a model cannot be cleared this way; use AccessoryTable =
        ''' Nothing for that. A non-empty value also replaces the table with the project's copy of
        ''' the model's own table.
        ''' </summary>
        Public Property AccessoryModel As PipeAccessoryModel
            Get
                If Me._AccessoryModel.Obj Is Nothing Then Return Nothing
                Return Me._AccessoryModel.Obj
            End Get
            Set(value As PipeAccessoryModel)
                If value IsNot Nothing Then
                    Me._AccessoryTable.Obj = Me.Project.GetSameAccessoryTable(value.PipeAccessoryTable)
                    Me._AccessoryModel.Obj = Me.Project.GetSameAccessoryModel(value)
                End If

            End Set
        End Property

        Public Property Project As IProjectWithPiping
            Get
                Return Me._Project
            End Get
            Set(value As IProjectWithPiping)
                Me._Project = value
            End Set
        End Property
        Private _Project As Object

        ''' <summary>
        ''' Loss coefficient of the chosen model; 0 when no model is assigned.
        ''' </summary>
        Public ReadOnly Property Zeta As Double
            Get
                If Me.AccessoryModel Is Nothing Then Return 0
                Return Me.AccessoryModel.Zeta
            End Get
        End Property

        ''' <summary>
        ''' Gives the single route shared by the fitting's pipes. One pipe gives its route; two
        ''' pipes give a route only when both use the same one; zero pipes or more than two give
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property PipeRoute As PipeRoute
            Get
                Dim pipes As ExtendedList(Of ConnectionPipe) = Me.ConnectedPipes
                If pipes.Count = 0 Then
                    Return Nothing
                ElseIf pipes.Count > 2 Then
                    Return Nothing
                ElseIf pipes.Count = 2 Then
                    If pipes(0).PipeRoute Is pipes(1).PipeRoute Then
                        Return pipes(0).PipeRoute
                    Else
                        Return Nothing
                    End If
                Else
                    Return pipes(0).PipeRoute
                End If
            End Get
        End Property

        ''' <summary>
        ''' Taken from the first connected pipe's route; Nothing when there are no pipes.
        ''' FindAccessoryModel falls back to project settings when this is Nothing.
        ''' </summary>
        Public ReadOnly Property PipingSystem As PipingSystem
            Get
                Dim pipes As ExtendedList(Of ConnectionPipe) = Me.ConnectedPipes
                If pipes.Count > 0 Then Return pipes(0).PipeRoute.PipingSystem
                Return Nothing
            End Get
        End Property

        Public Property FittingSizing As Sizing
            Get
                Return Me._FittingSizing.Value
            End Get
            Set(value As Sizing)
                Me._FittingSizing.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Label text: the name, the pipe list and the table name on a second line. For fitting F1
        ''' with pipes P1 and P2 and no table: "F1:P1:P2", newline, "-".
        ''' </summary>
        Public Overridable ReadOnly Property TextInfo As String
            Get
                Dim fittingname As String = Me.AccessoryTable?.Name
                If fittingname Is Nothing Then fittingname = "-"
                Return $"{Me.Name}:{Me.PipeConnectionsText}{vbNewLine}{fittingname}"
            End Get
        End Property

        ''' <summary>
        ''' Returns the fitting's default connection offset.
        ''' </summary>
        ReadOnly Property ConnectionOffset2D As Double
            Get
                ' Fixed 0.05 converted into the unit of the fitting point's view. It sets where
                ' pipes stop short of the centre in 2D and the size of the drawn symbol.
                Return Units.UnitConverter.Convert(0.05, 801, Me.Point.ViewUnit)
            End Get
        End Property

        ''' <summary>
        ''' Returns the fitting's 3D connection offset.
        ''' </summary>
        ''' <param name="pipe"></param>
        Default ReadOnly Property ConnectionOffset3D(ByVal pipe As ConnectionPipe) As Double
            Get
                ' Stop ends have zero offset, so the pipe runs right up to the fitting point in
                ' 3D.
                If Me.IsStopEnd Then Return 0
                ' Fallback offset, converted into the building's length unit. It is used when
                ' there is no model, when the relevant dimension rounds to zero at 3 decimals, or
                ' for shapes not listed below.
                Dim offset As Double = Units.UnitConverter.Convert(0.05, 801, Me.Floor.Building.LengthUnit)
                If Me.AccessoryModel Is Nothing Then Return offset
                With Me.AccessoryModel
                    ' The offset comes from the model's dimension that matches the fitting's shape
                    ' and, for three-way fittings, the port the pipe sits on.
                    Select Case .PipeAccessoryTable.Ways
                        Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_EQUAL, PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER, PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_ADAPTER
                            If Math.Round(.DIM_L0, 3) = 0 Then Return offset
                            ' A straight two-way fitting splits its overall length between its two
                            ' ends. If DIM_L0 converts to 0.06, each pipe stops 0.03 from the
                            ' centre.
                            offset = Units.ConvertDimensionsToLength(.DIM_L0, Me.Floor.Building.LengthUnit) / 2
                        Case PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg, PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_135deg, PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_ELBOW_90deg_ADAPTER
                            If Math.Round(.DIM_L1, 3) = 0 Then Return offset
                            offset = Units.ConvertDimensionsToLength(.DIM_L1, Me.Floor.Building.LengthUnit)
                        ' For a tee, the pipe's slot in ConnectedPipesToPorts picks the dimension:
                        ' A uses DIM_L1, B uses DIM_L2, C uses DIM_L3. A pipe in no slot keeps the
                        ' fallback offset.
                        Case PipeAccessoryTable.NoOfWaysAndShape.THREE_WAY
                            Dim ConnectedPipes As Triple(Of ConnectionPipe, ConnectionPipe, ConnectionPipe) = Me.ConnectedPipesToPorts
                            ' Select Case True runs the first branch whose condition holds,
                            ' comparing the pipe by reference with each slot.
                            Select Case True
                                Case ConnectedPipes.A Is pipe
                                    If Math.Round(.DIM_L1, 3) = 0 Then Return offset
                                    offset = Units.ConvertDimensionsToLength(.DIM_L1, Me.Floor.Building.LengthUnit)
                                Case ConnectedPipes.B Is pipe
                                    If Math.Round(.DIM_L2, 3) = 0 Then Return offset
                                    offset = Units.ConvertDimensionsToLength(.DIM_L2, Me.Floor.Building.LengthUnit)
                                Case ConnectedPipes.C Is pipe
                                    If Math.Round(.DIM_L3, 3) = 0 Then Return offset
                                    offset = Units.ConvertDimensionsToLength(.DIM_L3, Me.Floor.Building.LengthUnit)
                            End Select
                    End Select
                End With

                Return offset
            End Get
        End Property
        ''' <summary>
        ''' Builds the list of candidate catalogue tables for the requested fitting types, following
        ''' the types in order.
        ''' </summary>
        Private Function GetCompatibleFamilies(pSystem As PipingSystem, fitTypes As IEnumerable(Of PipingSystem.FittingTypes)) As ExtendedList(Of PipeAccessoryTable)
            Dim alternativeFittingFamilies As New ExtendedList(Of PipeAccessoryTable)
            Dim fittingFamily As PipeAccessoryTable
            ' The default catalogue for pipe accessories, taken from the manager's cache for the
            ' project's units.
            Dim [lib] As PipeAccessoriesLibrary = Manager.Instance.GetCachedLibrary(Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.DefaultCatalogue, Me.Project.Units)
            For Each ft As PipingSystem.FittingTypes In fitTypes
                fittingFamily = pSystem.FittingFamily(ft)
                ' A type with a family set on the piping system adds that one table, once. A type
                ' without one adds every catalogue table matching the system's filter for that
                ' type, and these are not checked for repeats.
                If fittingFamily Is Nothing Then
                    Dim pff As PipeFittingsFilter = pSystem.GetPipeFittingsFilter(ft)
                    alternativeFittingFamilies.AddRange([lib].FindAccessories(pff))
                Else
                    If Not alternativeFittingFamilies.Contains(fittingFamily) Then
                        alternativeFittingFamilies.Add(fittingFamily)
                    End If
                End If
            Next
            Return alternativeFittingFamilies
        End Function


        ''' <summary>
        ''' Picks the catalogue model that best fits the current pipes. The pipe count sets the
        ''' fitting type, the angle sets elbow or straight, and port sizes are matched exactly or
        ''' else by the smallest total size gap. Returns the current model when nothing applies, and
        ''' does not assign the result itself.
        ''' </summary>
        Public Function FindAccessoryModel() As PipeAccessoryModel

            Dim fittingModel As PipeAccessoryModel = Me._AccessoryModel.Obj

            ' Only filled port slots count. Four or more pipes, or two pipes where neither ends at
            ' this fitting, leave the slots empty, and the current model is returned.
            Dim portPipes As Triple(Of ConnectionPipe, ConnectionPipe, ConnectionPipe) = Me.ConnectedPipesToPorts
            Dim connectedPipesList As New List(Of ConnectionPipe)
            If portPipes.A IsNot Nothing Then connectedPipesList.Add(portPipes.A)
            If portPipes.B IsNot Nothing Then connectedPipesList.Add(portPipes.B)
            If portPipes.C IsNot Nothing Then connectedPipesList.Add(portPipes.C)

            If connectedPipesList.Count = 0 Then Return fittingModel

            ' On a riser column that adds air vents at the top, a fitting already set up as an
            ' automatic air vent valve keeps its model instead of being turned into a pipe
            ' fitting.
            If Me.PipeRoute IsNot Nothing AndAlso Me.PipeRoute.RiserColumn IsNot Nothing Then
                If Me.PipeRoute.RiserColumn.AddAirVentsAtTop Then

                    If Me.AccessoryTable IsNot Nothing AndAlso Me.AccessoryTable.Function = PipeAccessoryTable.PrimaryFunction.AutomaticAirVentValve Then
                        Return fittingModel
                    End If
                End If
            End If

            ' Inlet and outlet start at -1 so that unused ports match no size; the branch starts
            ' at 1 and is overwritten only for three pipes.
            Dim fittingDNRequiredInlet As Integer = -1
            Dim fittingDNRequiredOutlet As Integer = -1
            Dim fittingDNRequiredBranch As Integer = 1
            ' System order: the fitting's own system, then the project settings for the first
            ' pipe's model (one or two pipes only), then the default rigid system.
            Dim pSystem As PipingSystem = Me.PipingSystem
            Select Case connectedPipesList.Count
                Case 1
                    If pSystem Is Nothing Then pSystem = Me.Project.PipeSettings(connectedPipesList(0).PipeRoute.Model)
                Case 2
                    If pSystem Is Nothing Then pSystem = Me.Project.PipeSettings(connectedPipesList(0).PipeRoute.Model)
            End Select
            If pSystem Is Nothing Then pSystem = Me.Project.PipeSettings.DefaultRigidPipingSystem

            ' Each case adds the base type and, when the system has XL fittings, its XL variant,
            ' so both families become candidates.
            Dim requiredFittingType As New List(Of PipingSystem.FittingTypes)
            Select Case connectedPipesList.Count
                Case 1
                    ' Pipe sizes are turned into the equivalent DN of the system's pipe model, so
                    ' pipes from another range can be compared with catalogue ports.
                    fittingDNRequiredInlet = portPipes.A.PipeRoute.Model.Port1.GetEquivalentSize(pSystem.PipeModel.Port1.DNViewUnits)
                    requiredFittingType.Add(PipingSystem.FittingTypes.StopEnd)
                    If pSystem.HasXLFittings Then
                        requiredFittingType.Add(PipingSystem.FittingTypes.StopEndXLForPressedCopperOrSteel)
                    End If
                Case 2
                    fittingDNRequiredInlet = portPipes.A.PipeRoute.Model.Port1.GetEquivalentSize(pSystem.PipeModel.Port1.DNViewUnits)
                    fittingDNRequiredOutlet = portPipes.B.PipeRoute.Model.Port1.GetEquivalentSize(pSystem.PipeModel.Port1.DNViewUnits)
                    ' Angle is 0 for straight runs and up to 90 for turns. Anything that rounds to
                    ' more than 5 degrees is treated as a bend; smaller angles count as in line.
                    Dim angleBetweenPipes As Double = Me.Angle()
                    If Math.Round(angleBetweenPipes) > 5 Then
                        ' Each delta is the gap to a 90-degree or 45-degree turn. At 80 degrees
                        ' the gaps are 10 and 35, which gives Elbow90. At 60 degrees they are 30
                        ' and 15, which gives Elbow135.
                        Dim elbow90deltaAngle As Double = Math.Abs(Math.Round(angleBetweenPipes, 5) - Convert.ToDouble(Math.Round(90D, 0)))
                        Dim elbow45deltaAngle As Double = Math.Abs(Math.Round(angleBetweenPipes, 5) - Convert.ToDouble(Math.Round(45D, 0)))
                        Dim minDeltaAngle As Double = elbow90deltaAngle
                        For Each alpha As Double In {elbow90deltaAngle, elbow45deltaAngle}
                            If minDeltaAngle > alpha Then
                                minDeltaAngle = alpha
                            End If
                        Next
                        ' The first matching Case wins, so a tie such as 67.5 degrees (both gaps
                        ' 22.5) selects the 90-degree elbow.
                        Select Case minDeltaAngle
                            Case elbow90deltaAngle
                                requiredFittingType.Add(PipingSystem.FittingTypes.Elbow90)
                                If pSystem.HasXLFittings Then requiredFittingType.Add(PipingSystem.FittingTypes.Elbow90XLForPressedCopperOrSteel)
                            Case elbow45deltaAngle
                                requiredFittingType.Add(PipingSystem.FittingTypes.Elbow135)
                                If pSystem.HasXLFittings Then requiredFittingType.Add(PipingSystem.FittingTypes.Elbow135XLForPressedCopperOrSteel)
                        End Select

                    Else
                        ' An in-line pair of equal pipe sizes asks for a coupling; different sizes
                        ' ask for a reducer.
                        If connectedPipesList(0).PipeRoute.Model.Port1.DN_Enum = connectedPipesList(1).PipeRoute.Model.Port1.DN_Enum Then
                            requiredFittingType.Add(PipingSystem.FittingTypes.Coupling)
                            If pSystem.HasXLFittings Then requiredFittingType.Add(PipingSystem.FittingTypes.CouplingXLForPressedCopperOrSteel)
                        Else
                            requiredFittingType.Add(PipingSystem.FittingTypes.Reducer)
                            If pSystem.HasXLFittings Then requiredFittingType.Add(PipingSystem.FittingTypes.ReducerXLForPressedCopperOrSteel)
                        End If
                    End If
                ' Three pipes always ask for a tee; the branch size comes from slot C.
                Case 3
                    fittingDNRequiredInlet = portPipes.A.PipeRoute.Model.Port1.GetEquivalentSize(pSystem.PipeModel.Port1.DNViewUnits)
                    fittingDNRequiredOutlet = portPipes.B.PipeRoute.Model.Port1.GetEquivalentSize(pSystem.PipeModel.Port1.DNViewUnits)
                    fittingDNRequiredBranch = portPipes.C.PipeRoute.Model.Port1.GetEquivalentSize(pSystem.PipeModel.Port1.DNViewUnits)
                    requiredFittingType.Add(PipingSystem.FittingTypes.Taf)
                    If pSystem.HasXLFittings Then requiredFittingType.Add(PipingSystem.FittingTypes.TafXLForPressedCopperOrSteel)
            End Select

            ' Candidate tables are searched in the order GetCompatibleFamilies produced them.
            Dim acceptedTables As New List(Of PipeAccessoryTable)
            acceptedTables.AddRange(GetCompatibleFamilies(pSystem, requiredFittingType))

            'Try to find an exact match
            Dim foundInlet As Boolean = False, foundOutlet As Boolean = connectedPipesList.Count < 2, foundBranch As Boolean = connectedPipesList.Count < 3

            ' Flags for ports the fitting does not use start as True, so a one-pipe fitting is
            ' judged on the inlet alone and a two-pipe fitting ignores the branch.
            For Each factoryTable As PipeAccessoryTable In acceptedTables
                ' Models are read through GetItems keyed on Port1.DNViewValue, which sets the
                ' order in which equally good candidates are met.
                For Each factoryModel As PipeAccessoryModel In factoryTable.Models.GetItems(, "Port1.DNViewValue")
                    ' Flags are reset per model so that one model's partial match does not carry
                    ' over to the next.
                    foundInlet = False : foundOutlet = connectedPipesList.Count < 2 : foundBranch = connectedPipesList.Count < 3

                    foundInlet = factoryModel.Port1.DN_Enum = fittingDNRequiredInlet
                    If Not foundOutlet Then foundOutlet = factoryModel.Port2.DN_Enum = fittingDNRequiredOutlet
                    If Not foundBranch Then foundBranch = factoryModel.Port3.DN_Enum = fittingDNRequiredBranch

                    ' When every used port size matches exactly, the model is taken and the scan
                    ' of this table stops.
                    If foundInlet AndAlso foundOutlet AndAlso foundBranch Then
                        fittingModel = factoryModel
                        Exit For
                    End If
                Next
            Next

            'If an exact match is not found, find the smallest fitting instead
            If Not foundInlet OrElse Not foundOutlet OrElse Not foundBranch Then
                ' deltaDN starts at 2997, the sum of three 999 start values. Any model whose total
                ' gap is lower replaces the running best.
                Dim deltaDN As Integer = 2997
                For Each accTable As PipeAccessoryTable In acceptedTables
                    For Each fitting As PipeAccessoryModel In accTable.Models.GetItems(, "Port1.DNViewValue")
                        ' Gaps for unused ports start at 0 and the If tests below skip them, so
                        ' they add nothing. Gaps for used ports start at 999 and are then replaced
                        ' by the real difference.
                        Dim deltaDNInlet As Integer = 999, deltaDNOutlet As Integer = If(connectedPipesList.Count < 2, 0, 999), deltaDNBranch As Integer = If(connectedPipesList.Count < 3, 0, 999)
                        deltaDNInlet = Math.Abs(fitting.Port1.DN_Enum - fittingDNRequiredInlet)
                        If deltaDNOutlet > 0 Then deltaDNOutlet = Math.Abs(fitting.Port2.DN_Enum - fittingDNRequiredOutlet)
                        If deltaDNBranch > 0 Then deltaDNBranch = Math.Abs(fitting.Port3.DN_Enum - fittingDNRequiredBranch)

                        ' The strict test keeps the first model with the lowest total. Needing
                        ' inlet 20 and outlet 15, model (20,20) scores 5 and is kept; a later
                        ' (25,15) also scores 5 and does not replace it.
                        If deltaDN > (deltaDNInlet + deltaDNOutlet + deltaDNBranch) Then
                            fittingModel = fitting
                            deltaDN = (deltaDNInlet + deltaDNOutlet + deltaDNBranch)
                        End If
                    Next
                Next
            End If

            ' When no candidate tables exist, the current model is returned unchanged.
            Return fittingModel
        End Function

        ''' <summary>
        ''' Rebuilds the reducers on every link of this fitting. Removing first keeps repeated calls
        ''' from stacking reducers on the same pipe end.
        ''' </summary>
        Public Sub ToggleReducers()

            For Each link As PipeLink In Me.PipeLinks()
                link.RemovePreviousReducers()
                link.AutoAddReducers()
            Next

        End Sub

        ''' <summary>
        ''' Pairs pipe index 0, 1, 2 with model ports 1, 2, 3. On each pipe end at this fitting it
        ''' removes an existing reducer and adds one when the pipe and port sizes differ.
        ''' </summary>
        Public Sub ToggleReducers_OLD(pipes As IList(Of ConnectionPipe))
            If pipes.Count = 0 Then Return
            Dim accModel As PipeAccessoryModel = Me.AccessoryModel
            If accModel Is Nothing Then Return
            Dim accLib As PipeAccessoriesLibrary = Manager.Instance.GetCachedLibrary(Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.DefaultCatalogue, Me.Project.Units)
            For i As Integer = 0 To pipes.Count - 1
                Dim currentPipeModel As PipeModel = pipes(i).PipeRoute.Model
                Dim newModelDN As Integer = currentPipeModel.Port1.DN_Enum
                Dim currentModelDN As Int32 = accModel.Port1.DN_Enum
                If i = 1 Then currentModelDN = accModel.Port2.DN_Enum
                If i = 2 Then currentModelDN = accModel.Port3.DN_Enum

                ' When the pipe does not end at this fitting, the reducer goes at the start of the
                ' accessory list; otherwise it goes at the end.
                Dim actionMaintainPipeDirection As Boolean = Not pipes(i).ToElement Is Me
                Dim pAccessories As ElementAccessories.PipeAccessoryCollection = If(pipes(i).ToFitting Is Me, pipes(i).OutletAccessories, pipes(i).InletAccessories)

                If actionMaintainPipeDirection Then
                    ' Only a straight two-way reducer from the pipe fittings function is removed;
                    ' other first accessories are left alone.
                    Dim lToggle As Boolean = pAccessories.FirstItem IsNot Nothing AndAlso pAccessories.FirstItem.Table.Function = PipeAccessoryTable.PrimaryFunction.PipeFittings AndAlso pAccessories.FirstItem.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER
                    If lToggle Then pAccessories.RemoveAt(0)
                Else
                    Dim lToggle As Boolean = pAccessories.LastItem IsNot Nothing AndAlso pAccessories.LastItem.Table.Function = PipeAccessoryTable.PrimaryFunction.PipeFittings AndAlso pAccessories.LastItem.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER
                    If lToggle Then pAccessories.Remove(pAccessories.LastItem())
                End If

                ' Equal sizes need no reducer, so only the removal above takes effect.
                If newModelDN = currentModelDN Then Continue For

                ' A reducer is reversed when the fitting's port is smaller than the pipe.
                Dim reducerReversed As Boolean = currentModelDN < newModelDN

                Dim pSystem As PipingSystem = Me.PipingSystem
                If pSystem Is Nothing Then pSystem = Me.Project.PipeSettings(currentPipeModel)
                If pSystem Is Nothing Then Continue For

                'find alternative family or filter
                Dim alternativeTypes As PipingSystem.FittingTypes() = {PipingSystem.FittingTypes.Reducer, PipingSystem.FittingTypes.ReducerXLForPressedCopperOrSteel}
                Dim alternativeFittingFamilies As ExtendedList(Of PipeAccessoryTable) = Me.GetCompatibleFamilies(pSystem, alternativeTypes)
                For Each altType As PipingSystem.FittingTypes In alternativeTypes
                    Dim fittingFamily As PipeAccessoryTable = pSystem.FittingFamily(altType)
                    If fittingFamily IsNot Nothing Then
                        alternativeFittingFamilies.Add(fittingFamily)
                    Else
                        Dim pff As PipeFittingsFilter = pSystem.GetPipeFittingsFilter(altType)
                        Dim catalogFamilies As List(Of PipeAccessoryTable) = accLib.FindAccessories(pff)
                        For Each accTable As PipeAccessoryTable In catalogFamilies
                            If Not alternativeFittingFamilies.Contains(accTable) Then
                                alternativeFittingFamilies.Add(accTable)
                            End If
                        Next
                    End If
                Next


                'find model
                Dim p0 As Integer = Math.Max(newModelDN, currentModelDN)
                ' A catalogue reducer is looked up with the larger size on Port1 and the smaller
                ' on Port2. A port of 20 on a pipe of 25 looks for (25, 20), reversed.
                Dim p1 As Integer = Math.Min(newModelDN, currentModelDN)
                Dim found As Boolean = False
                For Each accTable As PipeAccessoryTable In alternativeFittingFamilies
                    For Each fitting As PipeAccessoryModel In accTable.Models.GetItems(, "Port1.DNViewValue")
                        ' The first matching model in any candidate table is inserted, sized by
                        ' user so that automatic sizing leaves it as set.
                        If fitting.Port1.DN_Enum = p0 AndAlso fitting.Port2.DN_Enum = p1 Then
                            Dim newFitting As ElementAccessories.PipeAccessory = New ElementAccessories.PipeAccessory(Me.Project, fitting.PipeAccessoryTable, reducerReversed)
                            newFitting.DetailSizing = Sizing.ByUser
                            newFitting.Model = fitting
                            If actionMaintainPipeDirection Then
                                pAccessories.Insert(0, newFitting)
                            Else
                                pAccessories.Add(newFitting)
                            End If
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then Exit For
                Next
            Next
        End Sub

        ''' <summary>
        ''' Gets the angle (∝) of two piping accessories that connect to a fitting.
        ''' </summary>
        Public ReadOnly Property Angle As Double
            Get
                ' Works on the 2D connection points and only for exactly two pipes; other counts
                ' give 0.
                Dim positions As Point() = Me.ConnectedPoints2D
                If positions.Length = 2 Then
                    ' Points at different heights: directly above one another means in line (0),
                    ' otherwise a 90-degree turn.
                    If positions(0).Z <> positions(1).Z Then
                        If Math.Round(positions(0).Distance2D(positions(1)), 3) = 0 Then Return 0 Else Return 90
                    Else
                        ' A collinear pair, within a tolerance of 0.0001, is a straight run.
                        If Not Point.Collinear(positions(0), Me.Point, positions(1), 0.0001) Then
                            Dim a0, a1, diff As Double
                            ' a0 is the direction arriving at the centre and a1 the direction
                            ' leaving it. Coming from the west and leaving north gives 0 and 90
                            ' degrees; -90 folds to 90, a right-angle turn.
                            a0 = positions(0).GetAngle(Me.Point)
                            a1 = Me.Point.GetAngle(positions(1))
                            diff = Geometry.Angle.RToD(Geometry.Angle.NormalizeAnglePi(a0 - a1), False)
                            ' NormalizeAnglePi folds into [0, 180), so a turn to the other side comes
                            ' out as 180 minus the turn: 135 is a 45-degree turn.
                            If diff > 90 Then diff = 180 - diff
                            Return diff
                        Else
                            Return 0
                        End If
                    End If
                Else
                    Return 0
                End If

            End Get
        End Property

        ''' <summary>
        ''' Returns the riser column of the first connected pipe that has one, in ConnectedPipes
        ''' order.
        ''' </summary>
        Public ReadOnly Property RiserColumn As RiserColumn
            Get
                For Each connPipe As ConnectionPipe In Me.ConnectedPipes
                    If connPipe.RiserColumn IsNot Nothing Then Return connPipe.RiserColumn
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Filled only by UpdateGeometry. After pipes are added, removed or reconnected,
        ''' UpdateGeometry must run before the port, angle or model members see the change.
        ''' </summary>
        Public ReadOnly Property ConnectedPipes As New ExtendedList(Of ConnectionPipe)

        ''' <summary>
        ''' Returns the fitting's pipes sorted by their port on the fitting.
        ''' </summary>
        Public ReadOnly Property ConnectedPipesSortedByPort As ExtendedList(Of ConnectionPipe)
            Get
                ' Flattens the port slots in A, B, C order and drops empty slots. PipeLinks
                ' depends on this order matching the ports from GetConnectionPorts.
                Dim portPipes As Triple(Of ConnectionPipe, ConnectionPipe, ConnectionPipe) = Me.ConnectedPipesToPorts
                Dim pipes As New ExtendedList(Of ConnectionPipe)
                If portPipes.A IsNot Nothing Then pipes.Add(portPipes.A)
                If portPipes.B IsNot Nothing Then pipes.Add(portPipes.B)
                If portPipes.C IsNot Nothing Then pipes.Add(portPipes.C)
                Return pipes
            End Get
        End Property

        ''' <summary>
        ''' Returns and indexer with the associated pipes for each port on the fitting.
        ''' <para>Indexes: A = in, B = out, C = branch (only in 3-way fittings).</para>
        ''' </summary>
        Private ReadOnly Property ConnectedPipesToPorts As Triple(Of ConnectionPipe, ConnectionPipe, ConnectionPipe)
            Get
                Dim fittingName As String = Me.Name
                ' Slots stay Nothing unless filled below; a pipe count outside 1 to 3 returns all
                ' three empty.
                Dim pipes As New Triple(Of ConnectionPipe, ConnectionPipe, ConnectionPipe)(Nothing, Nothing, Nothing)

                Select Case Me.ConnectedPipes.Count
                    Case 1
                        pipes.A = Me.ConnectedPipes(0)
                    Case 2
                        ' The first pipe that ends at this fitting becomes A and the other becomes
                        ' B. If neither ends here, both slots stay empty.
                        For Each pipe As ConnectionPipe In Me.ConnectedPipes
                            If pipe.ToElement Is Me Then
                                pipes.A = pipe
                                Dim tmp As New List(Of ConnectionPipe)(ConnectedPipes)
                                tmp.Remove(pipe)
                                pipes.B = tmp(0)
                                Exit For
                            End If
                        Next
                    Case 3
                        Dim ConnectionPipeLines As New List(Of Line)
                        ' Each pipe's last 3D segment is compared with the others. The angles are
                        ' folded into [0,180) and rounded to whole degrees, so small drawing
                        ' errors do not change the slot choice.
                        For Each pipe As ConnectionPipe In ConnectedPipes
                            ConnectionPipeLines.Add(pipe.GetFinalPolyline3D(False, False).LastSegment)
                        Next
                        Dim Angle01 As Double = Math.Round(Geometry.Angle.RToD(Geometry.Angle.NormalizeAnglePi(ConnectionPipeLines(0).GetAngle(ConnectionPipeLines(1))), False))
                        Dim Angle02 As Double = Math.Round(Geometry.Angle.RToD(Geometry.Angle.NormalizeAnglePi(ConnectionPipeLines(0).GetAngle(ConnectionPipeLines(2))), False))
                        Dim Angle12 As Double = Math.Round(Geometry.Angle.RToD(Geometry.Angle.NormalizeAnglePi(ConnectionPipeLines(1).GetAngle(ConnectionPipeLines(2))), False))

                        ' The pipe whose angles to the other two are equal goes to B. With pipes 0
                        ' and 1 in line and pipe 2 square to them, Angle01 is 0 while the others
                        ' are 90, so pipe 2 lands in B. Three equal angles put pipe 0 in B.
                        If Angle01 = Angle02 Then
                            pipes.B = Me.ConnectedPipes(0)
                            pipes.A = Me.ConnectedPipes(1)
                            pipes.C = Me.ConnectedPipes(2)
                        ElseIf Angle01 = Angle12 Then
                            pipes.B = Me.ConnectedPipes(1)
                            pipes.A = Me.ConnectedPipes(0)
                            pipes.C = Me.ConnectedPipes(2)
                        Else
                            pipes.B = Me.ConnectedPipes(2)
                            pipes.A = Me.ConnectedPipes(0)
                            pipes.C = Me.ConnectedPipes(1)
                        End If

                        'Sort inlet and branch:
                        If pipes.A IsNot Nothing AndAlso pipes.C IsNot Nothing Then
                            ' A and C are swapped when A's pipe model is smaller, so A ends up
                            ' with the larger size (DN 20 versus 25 moves the 25 into A). The
                            ' check is skipped when either route is missing.
                            If pipes.A.PipeRoute IsNot Nothing AndAlso pipes.C.PipeRoute IsNot Nothing Then
                                If pipes.A.PipeRoute.Model.Port1.DN_Enum < pipes.C.PipeRoute.Model.Port1.DN_Enum Then
                                    swap(pipes.A, pipes.C)
                                End If
                            End If
                        End If
                End Select

                Return pipes
            End Get
        End Property

        ''' <summary>
        ''' One route per connected pipe, in pipe order; a route shared by two pipes appears twice.
        ''' </summary>
        Public ReadOnly Property ConnectedPipeRoutes As ExtendedList(Of PipeRoute)
            Get
                Dim routes As New ExtendedList(Of PipeRoute)
                For Each pipe As ConnectionPipe In Me.ConnectedPipes
                    routes.Add(pipe.PipeRoute)
                Next
                Return routes
            End Get
        End Property

        ''' <summary>
        ''' Searches the list passed in, not ConnectedPipes, and returns the first pipe ending at
        ''' this fitting, or Nothing.
        ''' </summary>
        Public Function GetInletPipe(ConnectedPipes As IList(Of ConnectionPipe)) As ConnectionPipe
            For Each pipe As ConnectionPipe In ConnectedPipes
                If pipe.ToElement Is Me Then Return pipe
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Same search as GetInletPipe, for the first pipe starting at this fitting.
        ''' </summary>
        Public Function GetOutletPipe(ConnectedPipes As IList(Of ConnectionPipe)) As ConnectionPipe
            For Each pipe As ConnectionPipe In ConnectedPipes
                If pipe.FromElement Is Me Then Return pipe
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds new links on each call, one per port, so there are none while no accessory model
        ''' is set.
        ''' </summary>
        Public ReadOnly Property PipeLinks() As PipeLinkCollection Implements IPipeConnectableElement.PipeLinks
            Get
                Dim linkCollection As New PipeLinkCollection
                Dim pipesSortedByPorts As ExtendedList(Of ConnectionPipe) = Me.ConnectedPipesSortedByPort
                Dim fittingPorts As IEnumerable(Of ConnectionPort) = Me.GetConnectionPorts()

                ' Port i is paired with the i-th pipe in port order. Ports and sorted pipes come
                ' from the same slot triple, so the two counts agree.
                For i As Integer = 0 To fittingPorts.Count - 1
                    Dim port As ConnectionPort = fittingPorts(i)
                    Dim pipe As ConnectionPipe = pipesSortedByPorts(i)
                    Dim accessoryCollection As ElementAccessories.PipeAccessoryCollection
                    ' The accessories used are the ones on the pipe's end at this fitting: outlet
                    ' accessories when the pipe ends here, inlet accessories when it starts here.
                    If pipe.ToElement Is Me Then
                        accessoryCollection = pipe.OutletAccessories
                    Else
                        accessoryCollection = pipe.InletAccessories
                    End If
                    ' This changes the pipe's accessory collection, pointing it at the newly built
                    ' port.
                    accessoryCollection.ElementPort = port

                    linkCollection.Add(New PipeLink(Me, fittingPorts(i), accessoryCollection, pipe, Nothing))
                Next

                Return linkCollection
            End Get
        End Property

        ''' <summary>
        ''' Matches by object identity against the ports of a freshly built link list, not by port
        ''' name or position.
        ''' </summary>
        Public Function GetPipeLink(ByVal elementPort As ConnectionPort) As PipeLink Implements IPipeConnectableElement.GetPipeLink
            For Each link As PipeLink In Me.PipeLinks
                If link.PortOnElement Is elementPort Then
                    Return link
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Gets a list of connection points according to the Pairing and Status arguments.
        ''' </summary>
        ''' <param name="status">Filters the connection points based on their status (mated, unmated or all)</param>
        ''' <param name="pairing">Filters the connection points based on their pairing enumeration value</param>
        Public Function GetConnectionPoints(ByVal status As ConnectionPoint.Status, ByVal pairing As ConnectionPoint.Pairing) As IEnumerable(Of ConnectionPoint) Implements IPipeConnectableElement.GetConnectionPoints
            Dim plPoints As New List(Of ConnectionPoint)
            Return plPoints
        End Function

        ''' <summary>
        ''' Builds one port per filled slot. Each port's axis runs from the true-size connection
        ''' point a distance of 1 along the pipe's last segment. Slot A uses model Port1, B uses
        ''' Port2 and C uses Port3.
        ''' </summary>
        Public Function GetConnectionPorts() As IEnumerable(Of ConnectionPort) Implements IPipeConnectableElement.GetConnectionPorts
            Dim cPorts As New ExtendedList(Of ConnectionPort)
            If Me.AccessoryModel Is Nothing Then Return cPorts

            Dim portPipes As Triple(Of ConnectionPipe, ConnectionPipe, ConnectionPipe) = Me.ConnectedPipesToPorts
            Dim connectionPipesList As New List(Of ConnectionPipe)
            If portPipes.A IsNot Nothing Then connectionPipesList.Add(portPipes.A)
            If portPipes.B IsNot Nothing Then connectionPipesList.Add(portPipes.B)
            If portPipes.C IsNot Nothing Then connectionPipesList.Add(portPipes.C)

            Select Case connectionPipesList.Count
                Case 1
                    ' The port axis is built as a zero-length line at the connection point; its
                    ' end is then pushed along the pipe direction.
                    Dim pipeAxisLine As Line = portPipes.A.GetFinalPolyline3D(False, False).LastSegment
                    Dim axisPoint As Point = GetConnectionPoint3D(portPipes.A, True)
                    Dim portAxisLine As New Line(axisPoint, axisPoint, "")
                    portAxisLine.ToPoint.SetOffset(pipeAxisLine, 1)

                    Dim pDirection As ModelConnection.Directions
                    ' For a single pipe, a pipe ending at this fitting gives an Outlet port and a
                    ' pipe starting here gives an Inlet port.
                    If portPipes.A.ToElement Is Me Then
                        pDirection = ModelConnection.Directions.Outlet
                    Else
                        pDirection = ModelConnection.Directions.Inlet
                    End If

                    Dim ppA As New ConnectionPort(portAxisLine, Me.AccessoryModel.Port1, pDirection, ConnectionPort.ConnectionTypes.Fitting, Me.PipeFluid, Drawing.Color.Red, $"{Me.Name}-A", Nothing, Nothing, 0.08)
                    cPorts.Add(ppA)
                Case 2
                    Dim pipeAxisLine As Line = portPipes.A.GetFinalPolyline3D(False, False).LastSegment
                    Dim axisPoint As Point = GetConnectionPoint3D(portPipes.A, True)
                    Dim portAxisLine As New Line(axisPoint, axisPoint, "")
                    portAxisLine.ToPoint.SetOffset(pipeAxisLine, 1)
                    Dim ppA As New ConnectionPort(portAxisLine, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.Fitting, Me.PipeFluid, Drawing.Color.Red, $"{Me.Name}-A", Nothing, Nothing, 0.08)

                    Dim bPipeAxisLine As Line = portPipes.B.GetFinalPolyline3D(False, False).LastSegment
                    ' When the two pipes are not in line and neither is vertical, B's axis is
                    ' rebuilt to start where its end projects onto A's axis. This keeps both axes
                    ' in one plane for the elbow transform.
                    If Not pipeAxisLine.Collinear3D(bPipeAxisLine) Then
                        If Not pipeAxisLine.IsVertical3D AndAlso Not bPipeAxisLine.IsVertical3D Then
                            Dim pp As Point = bPipeAxisLine.ToPoint.GetProjection3D(pipeAxisLine, True)
                            If pp IsNot Nothing Then bPipeAxisLine = New Line(pp, bPipeAxisLine.ToPoint, "")
                        End If
                    End If
                    axisPoint = GetConnectionPoint3D(portPipes.B, True)
                    Dim bPortAxisLine As New Line(axisPoint, axisPoint, "")
                    bPortAxisLine.ToPoint.SetOffset(bPipeAxisLine, 1)
                    Dim ppB As New ConnectionPort(bPortAxisLine, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.Fitting, Me.PipeFluid, Drawing.Color.Red, $"{Me.Name}-B", Nothing, Nothing, 0.08)
                    cPorts.Add(ppA) : cPorts.Add(ppB)

                Case 3
                    Dim pipeAxisLine As Line = portPipes.A.GetFinalPolyline3D(False, False).LastSegment
                    ' Line directions are flipped so that A's axis runs as if A flows into the
                    ' fitting, and B's and C's as if they leave it.
                    If Me Is portPipes.A.FromElement Then pipeAxisLine.Flip()

                    Dim axisPoint As Point = GetConnectionPoint3D(portPipes.A, True)
                    Dim portAxisLine As New Line(axisPoint, axisPoint, "")
                    portAxisLine.ToPoint.SetOffset(pipeAxisLine, 1)
                    Dim ppA As New ConnectionPort(portAxisLine, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.Fitting, Me.PipeFluid, Drawing.Color.Red, $"{Me.Name}-A", Nothing, Nothing, 0.08)

                    Dim bPipeAxisLine As Line = portPipes.B.GetFinalPolyline3D(False, False).LastSegment
                    If Me Is portPipes.B.ToElement Then bPipeAxisLine.Flip()
                    If Not pipeAxisLine.IsVertical3D AndAlso Not bPipeAxisLine.IsVertical3D Then
                        Dim pp As Point = bPipeAxisLine.ToPoint.GetProjection3D(pipeAxisLine, True)
                        If pp IsNot Nothing Then bPipeAxisLine = New Line(pp, bPipeAxisLine.ToPoint, "")
                    End If
                    axisPoint = GetConnectionPoint3D(portPipes.B, True)
                    Dim bPortAxisLine As New Line(axisPoint, axisPoint, "")
                    bPortAxisLine.ToPoint.SetOffset(bPipeAxisLine, 1)
                    ' The run outlet and branch ports get distinct colors (purple, blue); the
                    ' inlet stays red.
                    Dim ppB As New ConnectionPort(bPortAxisLine, Me.AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.Fitting, Me.PipeFluid, Drawing.Color.Purple, $"{Me.Name}-B", Nothing, Nothing, 0.08)

                    Dim cPipeAxisLine As Line = portPipes.C.GetFinalPolyline3D(False, False).LastSegment
                    If Me Is portPipes.C.ToElement Then cPipeAxisLine.Flip()
                    axisPoint = GetConnectionPoint3D(portPipes.C, True)
                    Dim cPortAxisLine As New Line(axisPoint, axisPoint, "")
                    cPortAxisLine.ToPoint.SetOffset(cPipeAxisLine, 1)
                    Dim ppC As New ConnectionPort(cPortAxisLine, Me.AccessoryModel.Port3, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.Fitting, Me.PipeFluid, Drawing.Color.Blue, $"{Me.Name}-C", Nothing, Nothing, 0.08)
                    cPorts.Add(ppA) : cPorts.Add(ppB) : cPorts.Add(ppC)

            End Select


            Return cPorts

        End Function

        ''' <summary>
        ''' Swaps two values in place; used to reorder port slots.
        ''' </summary>
        Private Shared Sub swap(Of T)(ByRef a As T, ByRef b As T)
            Dim c As T = a
            a = b
            b = c
        End Sub

        ''' <summary>
        ''' Pipes whose ToElement is this fitting, in ConnectedPipes order.
        ''' </summary>
        Function GetIncomingPipes() As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetIncomingPipes
            Dim plList As New ExtendedList(Of ConnectionPipe)
            For Each cp As ConnectionPipe In Me.ConnectedPipes
                If cp.ToElement Is Me Then plList.Add(cp)
            Next
            Return plList
        End Function

        Function GetOutgoingPipes() As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetOutgoingPipes
            Dim plList As New ExtendedList(Of ConnectionPipe)
            For Each cp As ConnectionPipe In Me.ConnectedPipes
                If cp.FromElement Is Me Then plList.Add(cp)
            Next
            Return plList
        End Function

        ''' <summary>
        ''' Get all the pipes connected to this fitting.
        ''' </summary>
        ''' <param name="ExcludedPipes">Specify a list of pipes to exclude.</param>
        ''' <returns></returns>
        ''' <remarks>All its incoming and outgoing pipes by default.</remarks>
        Function GetConnectedPipes(Optional ExcludedPipes As IEnumerable(Of ConnectionPipe) = Nothing) As IEnumerable(Of ConnectionPipe) Implements IPipeConnectableElement.GetConnectedPipes

            ' Incoming pipes come first, then outgoing. A pipe that both starts and ends at this
            ' fitting would be listed twice; excluded pipes are matched with Contains.
            Dim plList As New ExtendedList(Of ConnectionPipe)
            If ExcludedPipes Is Nothing Then ExcludedPipes = New List(Of ConnectionPipe)

            For Each cp As ConnectionPipe In GetIncomingPipes()
                If Not ExcludedPipes.Contains(cp) Then plList.Add(cp)
            Next
            For Each cp As ConnectionPipe In GetOutgoingPipes()
                If Not ExcludedPipes.Contains(cp) Then plList.Add(cp)
            Next
            Return plList
        End Function

        ''' <summary>
        ''' Keeps the first occurrence of each route, in pipe order.
        ''' </summary>
        Function GetDistinctPipeRoutes() As IEnumerable(Of PipeRoute) Implements IPipeConnectableElement.GetDistinctPipeRoutes
            Dim plList As New ExtendedList(Of PipeRoute)
            For Each cp As ConnectionPipe In Me.ConnectedPipes
                If Not plList.Contains(cp.PipeRoute) Then plList.Add(cp.PipeRoute)
            Next
            Return plList
        End Function

        ''' <summary>
        ''' Decided only by pipe count: two is a union, three a junction, and every other count,
        ''' zero included, a stop end.
        ''' </summary>
        Public Function GetHydronicNodeType(Optional fluid As PipeRunningFluid = PipeRunningFluid.Undefined) As HydronicNodeTypes Implements IPipeConnectableElement.GetHydronicNodeType
            Select Case Me.ConnectedPipes.Count
                Case 2
                    Return HydronicNodeTypes.Union
                Case 3
                    Return HydronicNodeTypes.Junction
                Case Else
                    Return HydronicNodeTypes.StopEnd
            End Select
        End Function

        Public ReadOnly Property PipeDmin As Double Implements IPipeConnectableElement.PipeDmin
            Get
                Return -1
            End Get
        End Property


        ''' <summary>
        ''' Riser fittings are shown with the column prefix, for example "R1.F1".
        ''' </summary>
        Public Overrides Function ToString() As String
            If Me.RiserColumn IsNot Nothing Then
                Return $"{Me.RiserColumn.Name}.{Me.Name}"
            Else
                Return Me.Name
            End If
        End Function

        ''' <summary>
        ''' Collects what has to follow when this fitting moves: every connected pipe and, for pipes
        ''' with a vertical segment, the fittings at both ends of that pipe with their pipes.
        ''' </summary>
        Public Function GetMoveAffectedElements() As List(Of Element)
            Dim affectedElements As New List(Of Element)
            For Each pipe As ConnectionPipe In Me.ConnectedPipes
                affectedElements.Add(pipe)
                ' A pipe with a vertical segment also brings in the fittings at both its ends,
                ' which may include this fitting itself. Their pipes are added only when not
                ' already listed.
                If pipe.HasVerticalSegment Then
                    Dim conFitting As PipeFitting = Nothing
                    If Not pipe.FromFitting Is Nothing Then
                        conFitting = pipe.FromFitting
                        affectedElements.Add(conFitting)
                        For Each conFittingPipe As ConnectionPipe In conFitting.ConnectedPipes
                            If Not affectedElements.Contains(conFittingPipe) Then affectedElements.Add(conFittingPipe)
                        Next
                    End If
                    If Not pipe.ToFitting Is Nothing Then
                        conFitting = pipe.ToFitting
                        affectedElements.Add(conFitting)
                        For Each conFittingPipe As ConnectionPipe In conFitting.ConnectedPipes
                            If Not affectedElements.Contains(conFittingPipe) Then affectedElements.Add(conFittingPipe)
                        Next
                    End If
                End If
            Next
            Return affectedElements
        End Function

        ''' <summary>
        ''' Gets or sets the pipeFitting's point. This is the point where the other pipes snap and connect to this fitting.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Point As Point
            Get
                ' Coordinates are relative to the fitting's floor. The 3D helpers add
                ' Floor.Elevation on top.
                Return Me._Point
            End Get
            Set(value As Point)
                Me._Point = value
            End Set
        End Property
        Private _Point As New Point

        ''' <summary>
        ''' One point per connected pipe in ConnectedPipes order, using the 2D offset. Angle reads
        ''' these points.
        ''' </summary>
        Public ReadOnly Property ConnectedPoints2D As Point()
            Get
                Dim pointlist As New List(Of Point)
                For Each p In Me.ConnectedPipes
                    pointlist.Add(Me.GetConnectionPoint(p, False))
                Next
                Return pointlist.ToArray
            End Get
        End Property

        ''' <summary>
        ''' Same as ConnectedPoints2D but using the true fitting dimensions.
        ''' </summary>
        Public ReadOnly Property ConnectedPoints3D As Point()
            Get
                Dim pointlist As New List(Of Point)
                For Each p In Me.ConnectedPipes
                    pointlist.Add(Me.GetConnectionPoint(p, True))
                Next
                Return pointlist.ToArray
            End Get
        End Property

        ''' <summary>
        ''' Uses the first segment turned to start at this fitting and offsets along it, then
        ''' returns Z relative to the pipe's floor.
        ''' </summary>
        Public Function GetConnectionPoint_old(ByVal pipe As ConnectionPipe, lUseTrueFittingDims As Boolean) As Point
            Dim offset As Double = Me.ConnectionOffset2D
            If lUseTrueFittingDims Then offset = Me.ConnectionOffset3D(pipe)

            Dim pipeLine As Line = pipe.Polyline.LineSegments(0)
            pipeLine.AddZ(pipe.Floor.Elevation)
            If pipe.ToElement Is Me Then pipeLine.Flip()

            Dim pCon As New Point(pipeLine.FromPoint)
            pCon.SetOffset(pipeLine, offset)
            pCon.Z -= pipe.Floor.Elevation
            Return pCon
        End Function

        ''' <summary>
        ''' Finds where a pipe meets the fitting: the fitting point moved by the offset toward the
        ''' pipe. The offset is the 2D default or the model's dimension for that pipe. The result
        ''' has floor-relative Z.
        ''' </summary>
        Public Function GetConnectionPoint(ByVal pipe As ConnectionPipe, lUseTrueFittingDims As Boolean) As Point
            Dim offset As Double = Me.ConnectionOffset2D
            If lUseTrueFittingDims Then offset = Me.ConnectionOffset3D(pipe)

            Dim pipeLine As Line = pipe.Polyline.LineSegments(0)
            pipeLine.AddZ(pipe.Floor.Elevation)

            ' For a vertical first segment the point moves up or down from the centre instead.
            ' With a floor at elevation 3, a pipe from 3 to 6 and offset 0.05, the far end (6) is
            ' not below the centre, so Z becomes 3.05, returned as 0.05.
            If pipeLine.IsVertical3D Then
                Dim CenterPoint3D As New Point(Me.Point.X, Me.Point.Y, Me.Point.Z + Me.Floor.Elevation, -1, -1)
                Dim pCon = CenterPoint3D.GetClosest3D({pipeLine.FromPoint, pipeLine.ToPoint})
                Dim p As Point
                If pipeLine.FromPoint Is pCon Then p = pipeLine.ToPoint Else p = pipeLine.FromPoint
                Dim cheight As Double = offset
                If p.Z < CenterPoint3D.Z Then
                    cheight = -cheight
                End If
                CenterPoint3D.Z += cheight
                CenterPoint3D.Z -= Me.Floor.Elevation
                Return CenterPoint3D
            Else

                ''Get the line angle (that goes into the center of the fitting symbol)
                Dim p As Point
                ' p is the far end of the first segment: its ToPoint when the pipe starts here,
                ' otherwise its FromPoint. The point is placed at the offset distance from the
                ' centre in that direction.
                If pipe.FromElement Is Me Then p = pipeLine.ToPoint Else p = pipeLine.FromPoint 'flip pipe
                Dim a = Me.Point.GetAngle(p)
                Return Me.Point.Polar(a, offset)

            End If
        End Function

        ''' <summary>
        ''' Adds the fitting floor's elevation to the floor-relative point to give absolute Z.
        ''' </summary>
        Public Function GetConnectionPoint3D(ByVal pipe As ConnectionPipe, lUseTrueFittingDims As Boolean) As Point
            Dim cp As Point = Me.GetConnectionPoint(pipe, lUseTrueFittingDims)
            cp.Z += Me.Floor.Elevation
            Return cp
        End Function

        ''' <summary>
        ''' True when any pipe belongs to a different route than the first; zero or one pipe gives
        ''' False.
        ''' </summary>
        Public ReadOnly Property IsJunction As Boolean
            Get
                Dim pipes As ExtendedList(Of ConnectionPipe) = Me.ConnectedPipes
                For i As Integer = 1 To pipes.Count - 1
                    If pipes(0).PipeRoute IsNot pipes(i).PipeRoute Then Return True
                Next
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Without a table, a fitting is a stop end when it has exactly one pipe. With a table, the
        ''' pipe count does not matter: a one-way pipe fitting or an automatic air vent valve counts
        ''' as a stop end.
        ''' </summary>
        Public ReadOnly Property IsStopEnd As Boolean
            Get
                If Me.AccessoryTable Is Nothing Then
                    Dim pipes As ExtendedList(Of ConnectionPipe) = Me.ConnectedPipes
                    Return pipes.Count = 1
                Else
                    Return (Me.AccessoryTable.Function = PipeAccessoryTable.PrimaryFunction.PipeFittings AndAlso Me.AccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY) OrElse Me.AccessoryTable.Function = PipeAccessoryTable.PrimaryFunction.AutomaticAirVentValve
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the axis lines of the A and B slot pipes and reports those pipes through
        ''' axisPipes. It needs at least slot A filled; a stop end returns the same line twice.
        ''' </summary>
        Function GetAxisPipes(Optional ByRef axisPipes As Tuple(Of ConnectionPipe, ConnectionPipe) = Nothing) As Tuple(Of Line, Line)
            If axisPipes Is Nothing Then axisPipes = New Tuple(Of ConnectionPipe, ConnectionPipe)(Nothing, Nothing)

            Dim pipes As Triple(Of ConnectionPipe, ConnectionPipe, ConnectionPipe) = Me.ConnectedPipesToPorts
            Dim axisPipe1, AxisPipe2 As Line
            ' A missing B means a single pipe, so both axes and both reported pipes are that pipe.
            If pipes.B Is Nothing Then
                'stop end.
                axisPipe1 = New Line(pipes.A.GetFinalPolyline3D(False, False).LastSegment)
                'if stopend is the inlet then flip the line
                If pipes.A.ToFitting Is Me Then axisPipe1.Flip()
                axisPipes.A = pipes.A
                axisPipes.B = pipes.A
                AxisPipe2 = axisPipe1
            Else
                axisPipe1 = New Line(pipes.A.GetFinalPolyline3D(False, False).LastSegment)
                AxisPipe2 = New Line(pipes.B.GetFinalPolyline3D(False, False).LastSegment)
                ' Only B's line is flipped, when B ends at this fitting, so it points away from
                ' the fitting; A keeps its drawn direction.
                If pipes.B.ToFitting Is Me Then AxisPipe2.Flip()

                axisPipes.A = pipes.A
                axisPipes.B = pipes.B
            End If

            Return New Tuple(Of Line, Line)(axisPipe1, AxisPipe2)
        End Function

        ''' <summary>
        ''' Older axis finder that also returns an insertion point through insPoint. It returns
        ''' Nothing when no case set both lines.
        ''' </summary>
        Function GetAxisPipes_OLD(connectedPipes As IList(Of ConnectionPipe), ByRef insPoint As Point, Optional ByRef axisPipes As Tuple(Of ConnectionPipe, ConnectionPipe) = Nothing) As Tuple(Of Line, Line)
            If axisPipes Is Nothing Then
                axisPipes = New Tuple(Of ConnectionPipe, ConnectionPipe)(Nothing, Nothing)
            End If
            Dim Axisline1 As Line = Nothing
            Dim AxisLine2 As Line = Nothing

            If Me.IsStopEnd Then
                If connectedPipes.Count = 1 Then
                    Dim cp As ConnectionPipe = connectedPipes(0)
                    Dim pl As New Line(cp.GetFinalPolyline3D(False, False).LastSegment)
                    If cp.FromElement Is Me Then pl = pl.GetInverted 'if stopend is the inlet then flip the line
                    Axisline1 = pl
                    AxisLine2 = pl
                    axisPipes.A = cp : axisPipes.B = cp
                    'NOTE: In drawing void fitting, the point at a stop end is in fact the next point of the polyline (the last) because the last point is pulled towards the center of the first pipe, so the void fitting has to start and end in the last point!!!
                    insPoint = New Point(cp.GetFinalPolyline3D(True, False).LastSegment.ToPoint)
                End If
            ElseIf connectedPipes.Count = 2 Then
                For Each cp As ConnectionPipe In connectedPipes
                    If cp.ToElement Is Me Then
                        Dim tmp As New List(Of ConnectionPipe)(connectedPipes)
                        tmp.Remove(cp)
                        Axisline1 = cp.GetFinalPolyline3D(False, False).LastSegment
                        AxisLine2 = tmp(0).GetFinalPolyline3D(False, False).LastSegment
                        If tmp(0).ToElement Is Me Then AxisLine2 = AxisLine2.GetFlipped
                        insPoint = New Point(cp.GetFinalPolyline3D(True, False).LastSegment.ToPoint)
                        axisPipes.A = cp : axisPipes.B = tmp(0)
                        ' A vertical axis skips the projection step and goes straight to the
                        ' return.
                        If Axisline1.IsVertical3D Or AxisLine2.IsVertical3D Then
                            GoTo finished
                        End If
                        Dim pp As Point = AxisLine2.ToPoint.GetProjection3D(Axisline1, True)
                        If pp IsNot Nothing Then AxisLine2 = New Line(pp, AxisLine2.ToPoint, "")
                        Exit For
                    End If
                Next
            ElseIf connectedPipes.Count = 3 Then
                Dim ConnectionPipeLines As New List(Of Line)
                For Each pipe As ConnectionPipe In connectedPipes
                    ConnectionPipeLines.Add(pipe.GetFinalPolyline3D(False, False).LastSegment)
                Next
                Dim C1 As Line = Nothing, C2 As Line = Nothing, C3 As ConnectionPipe = Nothing, C4 As ConnectionPipe = Nothing
                Dim Angle01 As Double = Math.Round(Geometry.Angle.RToD(Geometry.Angle.NormalizeAnglePi(ConnectionPipeLines(0).GetAngle(ConnectionPipeLines(1))), False))
                Dim Angle02 As Double = Math.Round(Geometry.Angle.RToD(Geometry.Angle.NormalizeAnglePi(ConnectionPipeLines(0).GetAngle(ConnectionPipeLines(2))), False))
                Dim Angle12 As Double = Math.Round(Geometry.Angle.RToD(Geometry.Angle.NormalizeAnglePi(ConnectionPipeLines(1).GetAngle(ConnectionPipeLines(2))), False))

                ' Uses the same equal-angle test as ConnectedPipesToPorts. Here the odd pipe
                ' becomes the second axis and pipe 0 (or 1) the first.
                If Angle01 = Angle02 Then
                    C3 = connectedPipes(0)
                    C1 = ConnectionPipeLines(0)
                    C4 = connectedPipes(1)
                    C2 = ConnectionPipeLines(1)
                ElseIf Angle01 = Angle12 Then
                    C3 = connectedPipes(1)
                    C1 = ConnectionPipeLines(1)
                    C4 = connectedPipes(0)
                    C2 = ConnectionPipeLines(0)
                Else
                    C3 = connectedPipes(2)
                    C1 = ConnectionPipeLines(2)
                    C4 = connectedPipes(0)
                    C2 = ConnectionPipeLines(0)
                End If
                Dim pl As Line = C4.GetFinalPolyline3D(True, False).LastSegment
                If C4.FromElement Is Me Then C2.Flip()
                If C3.ToElement Is Me Then C1.Flip()
                insPoint = If(C4.FromElement Is Me, pl.FromPoint, pl.ToPoint)

                Axisline1 = C2
                AxisLine2 = C1
                axisPipes.A = C4 : axisPipes.B = C3

                If Axisline1.IsVertical3D Or AxisLine2.IsVertical3D Then
                    GoTo finished
                End If
                Dim pp As Point = AxisLine2.ToPoint.GetProjection3D(Axisline1, True)
                If pp IsNot Nothing Then
                    AxisLine2 = New Line(pp, AxisLine2.ToPoint, "")
                End If

            End If
finished:
            If Axisline1 IsNot Nothing AndAlso AxisLine2 IsNot Nothing Then Return New Tuple(Of Line, Line)(Axisline1, AxisLine2)
            Return Nothing
        End Function

        ''' <summary>
        ''' Taken from the first connected pipe; Undefined when there are none.
        ''' </summary>
        Public ReadOnly Property PipeFluid() As PipeRunningFluid
            Get
                Dim pipes As ExtendedList(Of ConnectionPipe) = Me.ConnectedPipes
                If pipes.Count > 0 Then Return pipes(0).PipeFluid
                Return PipeRunningFluid.Undefined
            End Get
        End Property

        ''' <summary>
        ''' More than two pipes always give Branch before the stop-end check. Anything that is not a
        ''' stop end with two or fewer pipes is reported as Elbow, straight couplings included.
        ''' </summary>
        Public ReadOnly Property Type As FittingType
            Get
                If Me.ConnectedPipes.Count > 2 Then Return FittingType.Branch
                If Me.IsStopEnd Then Return FittingType.StopEnd
                Return FittingType.Elbow
            End Get
        End Property

        ''' <summary>
        ''' Only the point moves; the bounding box and connected points are updated on the next
        ''' UpdateGeometry or read.
        ''' </summary>
        Public Overrides Sub Displace(ByVal DisplacementVector As Geometry.Line)
            Me.Point.Displace(DisplacementVector)
        End Sub

        ''' <summary>
        ''' The test uses the bounding box with zero tolerance, whatever Threshold is passed.
        ''' </summary>
        Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
            Dim boxContains As Boolean = Me._BoundingBox.IsPointInside(p, 0)
            Return boxContains
        End Function

        Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
            Return Nothing
        End Function

        ''' <summary>
        ''' Gets a list of anchor points.
        ''' </summary>
        ReadOnly Property AnchorPoints As List(Of aPoint)
            Get
                Dim points As New List(Of aPoint)
                Return points
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds the connected pipe list and the bounding box. The box matches the 2D symbol: a
        ''' tick across each connection point, a quarter of the offset to each side.
        ''' </summary>
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            Dim Offset As Double = Me.ConnectionOffset2D
            Dim hOff As Double = (Offset / 4)
            'connections
            Me.ConnectedPipes.Clear()
            ' Goes over every element of the building, so the cost grows with the building size. A
            ' pipe counts when either end fitting is this one.
            For Each en As Element In Me.Floor.Building.Elements
                Dim cp As ConnectionPipe = TryCast(en, ConnectionPipe)
                If cp IsNot Nothing Then
                    If cp.FromFitting Is Me OrElse cp.ToFitting Is Me Then Me.ConnectedPipes.Add(cp)
                End If
            Next

            'boundingbox
            If Me.ConnectedPipes.Count = 0 Then
                'give it a default size - like one twice the offset to solve some bugs in bounding box position
                Me._BoundingBox = New Box({New Rectangle(Offset * 2, Offset * 2, Me.Point, 0).ToPolyline})
            Else
                ' The box starts at the fitting point flattened to Z 0 and grows to cover each
                ' tick.
                Me._BoundingBox = New Box({New Point(Me.Point.X, Me.Point.Y, 0, Me.Point.ViewUnit, -1)})

                For Each cp As ConnectionPipe In Me.ConnectedPipes
                    Dim cp_con As Point = Me.GetConnectionPoint(cp, False) 'with default distance
                    Dim ang As Double = Me.Point.GetAngle(cp_con)
                    ' p1 and p2 lie on either side of the connection point, square to the
                    ' direction from the centre. With a 0.05 offset each lies 0.0125 away.
                    Dim p1 = cp_con.Polar(ang + Math.PI / 2, hOff)
                    p1.Z = 0
                    Dim p2 = cp_con.Polar(ang - Math.PI / 2, hOff)
                    p2.Z = 0
                    Me._BoundingBox.ExpandToInclude({p1, p2})
                Next
                ' Keeps the box at least 0.03 in size so that a very small fitting can still be
                ' picked.
                Me._BoundingBox.EnsureMinimumDimensions(0.03)
            End If
        End Sub

        Public Overrides ReadOnly Property Curved3D As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Domain As Element.Domains
            Get
                Return Element.Domains.PipingSystem
            End Get
        End Property

        ''' <summary>
        ''' Returns the fitting's sketch for 2D display.
        ''' </summary>
        Public Overrides Function GetSketch(document As vdDocument, selected As Boolean, ByVal sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
            ' Builds the 2D sketch from the shared symbol drawing, plus the bounding box outline
            ' when debug boxes are turned on in view settings.
            Dim s As Sketch = New Sketch(Me, New List(Of vdFigure), False, "")
            Dim textColor As Drawing.Color = Me.Color
            ' Selection wins over the background-floor grey; otherwise the fitting's own Color is
            ' used.
            If selected Then
                textColor = Drawing.Color.FromArgb(0, 255, 0)
            ElseIf sketchType = Sketcher2D.SketchType.BackgroundFloor Then
                textColor = Drawing.Color.LightGray
            End If
            s.Figures.AddRange(Me.GetFigures(document, textColor, VdConstLineWeight.LW_0))

            'Debug information
            If Me.Floor.Building.ViewSettings.DebugBoundingBoxes Then
                Dim bBox As Geometry.Polyline = Me.BoundingBox.ToPolyline
                Dim bBox_DEBUG As vdPolyline = bBox.ToVdPolyline(document, Drawing.Color.Red, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Open, Nothing, False, "", Nothing)
                bBox_DEBUG.Label = "099"
                s.Figures.Add(bBox_DEBUG)
            End If

            Return s
        End Function


        ''' <summary>
        ''' Gets a list of figures to draw the fitting at its point.
        ''' </summary>
        ''' <param name="pColor">The color of the figures.</param>
        Overloads Function GetFigures(document As vdDocument, pColor As Drawing.Color, Optional lineweight As VdConstLineWeight = VdConstLineWeight.LW_0) As List(Of vdFigure)
            ' Draws the symbol at the fitting point through its 2D connection points with the
            ' default 2D offset.
            Return GetFigures(document, Me.Point, ConnectedPoints2D, pColor, Me.ConnectionOffset2D, lineweight)
        End Function

        ''' <summary>
        ''' Draws a fitting symbol from its centre and connection points. The symbol type follows
        ''' the number of points: one gives a cap, two a filleted bend and three or more spokes. The
        ''' tick size is a quarter of fittingOff.
        ''' </summary>
        Overloads Shared Function GetFigures(document As vdDocument, insertionPoint As Point, connectionPoints As IList(Of Point), pColor As Drawing.Color, fittingOff As Double, Optional lineweight As VdConstLineWeight = VdConstLineWeight.LW_0) As List(Of vdFigure)
            Dim offset As Double = fittingOff / 4
            Dim figures As New List(Of vdFigure)
            For Each connectionPoint As Point In connectionPoints
                Dim a As Double = insertionPoint.GetAngle(connectionPoint)
                ' Each connection point gets a tick square to the line from the centre, of total
                ' length half of fittingOff.
                Dim p1 As Point = connectionPoint.Polar(a + Math.PI / 2, offset)
                Dim p2 As Point = connectionPoint.Polar(a - Math.PI / 2, offset)
                figures.Add(New Line(p1, p2, "").ToVdline(document, pColor, lineweight, Nothing, "", Nothing))
                If connectionPoints.Count = 1 Then
                    'This is a connecting fitting (stop end) so draw the top horizontal line
                    Dim p3 As Point = p1.Polar(a, offset)
                    figures.Add(New Line(p1, p3, "").ToVdline(document, pColor, lineweight, Nothing, "", Nothing))
                    Dim p4 As Point = p2.Polar(a, offset)
                    figures.Add(New Line(p2, p4, "").ToVdline(document, pColor, lineweight, Nothing, "", Nothing))
                End If
                ' With three or more points each connection is also joined straight to the centre.
                If connectionPoints.Count > 2 Then figures.Add(New Line(connectionPoint, insertionPoint, "").ToVdline(document, pColor, lineweight, Nothing, "", Nothing))
            Next
            ' Exactly two points become one polyline through the centre, rounded with a fillet of
            ' 0.1.
            If connectionPoints.Count = 2 Then
                Dim p As New Geometry.Polyline({connectionPoints(0), insertionPoint, connectionPoints(1)})
                Dim centerArc As vdPolyline = p.ToVdPolyline(document, pColor, lineweight, Geometry.Polyline.ClosedFlagArgument.Open, Nothing, False, "", Nothing)
                centerArc.FilletRadius(0.1)
                figures.Add(centerArc)
            End If
            Sketcher2D.SetDrawOrder(figures, "012")
            Return figures
        End Function

        Private ReadOnly Property TransformationMatrix As Matrix
            Get
                ' Builds the matrix that moves the catalogue model from its own coordinates onto
                ' this fitting's ports. It is rebuilt from GetConnectionPorts on every read and is
                ' Nothing when there are no ports.
                Dim ports As IEnumerable(Of ConnectionPort) = Me.GetConnectionPorts
                Select Case ports.Count
                    Case 1
                        Dim cPort As New Products.ConnectionPort(Me.AccessoryModel.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing))
                        Dim pPort As New Products.ConnectionPort(ports(0))
                        Dim portPipes As Triple(Of ConnectionPipe, ConnectionPipe, ConnectionPipe) = Me.ConnectedPipesToPorts
                        ' When the single pipe starts at the fitting, the port direction is
                        ' reversed before the model's inlet is fitted onto it.
                        If portPipes.A.FromElement Is Me Then
                            pPort.DirectionVector = pPort.DirectionVector.GetOpposite
                        End If
                        Return cPort.MatrixToConnectOn(pPort, 0)
                    Case 2
                        ' Straight two-way fittings line up only the model inlet with the first
                        ' port, since the pipe axis alone fixes them.
                        If Me.AccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_EQUAL OrElse Me.AccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER OrElse Me.AccessoryTable.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_ADAPTER Then
                            Dim cPort As ConnectionPort = Me.AccessoryModel.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing)
                            Return cPort.MatrixToConnectOn(ports(0), 0)
                        Else
                            ' Bends are placed using both ports, so the model's turn follows the
                            ' two pipe directions.
                            Dim cPort1 As ConnectionPort = Me.AccessoryModel.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing)
                            Dim pPort0 As ConnectionPort = ports(0)
                            Dim pPort1 As ConnectionPort = ports(1)
                            Return cPort1.MatrixToConnectOn(pPort0, pPort1, 0)
                        End If
                    Case 3
                        ' Tees are placed from the model's first port and the inlet and run-outlet
                        ' ports; the branch follows from the model's shape.
                        Dim cPort0 As Products.ConnectionPort = Me.AccessoryModel.Modeler.GetConnectionPorts(Nothing)(0)
                        Dim pPort0 As ConnectionPort = ports(0)
                        Dim pPort1 As ConnectionPort = ports(1)
                        Return cPort0.MatrixToConnectOn(pPort0, pPort1, 0)
                    Case Else
                        Return Nothing
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Goldenrod unless settings say otherwise. The physical-color mode uses the table's color
        ''' when a table exists; any other mode uses the fluid color from the pipe settings.
        ''' </summary>
        Function GetPipeFittingColor(pipeRoute As PipeRoute, nfluid As PipeRunningFluid) As System.Drawing.Color
            Dim pc As Drawing.Color = Drawing.Color.Goldenrod
            Dim ps As PipeSettings = pipeRoute.Project.PipeSettings
            Select Case ps.PipeFitting3DColor
                Case PipeSettings.ColorOf3DPipeFittings.FittingPhysicalColor
                    pc = If(AccessoryTable?.Color, pc)
                Case Else
                    pc = ps.GetFluidColor(nfluid)
            End Select
            Return pc
        End Function


        ''' <summary>
        ''' Returns the fitting's sketch for 3D display.
        ''' </summary>
        Public Overrides Function GetSketch3D(document As vdDocument, selected As Boolean) As Sketch

            'Create the sketch.
            Dim s As New Sketch(Me)
            ' Color comes from the first route and first pipe's fluid; selection overrides it with
            ' green.
            Dim sketchColor As Drawing.Color = Drawing.Color.Goldenrod
            If Me.ConnectedPipeRoutes.Any AndAlso Me.ConnectedPipes.Any Then
                sketchColor = If(selected, Drawing.Color.FromArgb(0, 255, 0), Me.GetPipeFittingColor(Me.ConnectedPipeRoutes(0), Me.ConnectedPipes(0).PipeFluid))
            End If
            ' A fitting without a model gives an empty 3D sketch.
            If Me.AccessoryModel Is Nothing Then Return s

            'Get the model3DFigures
            Dim model3DFigures As List(Of vdFigure) = Me.AccessoryModel.Modeler.GetAccessoryModel3DFigures(document, Me.Project.Building.ViewSettings.ViewType3D, sketchColor, True, Me.Project.Building.ViewSettings.CylinderResolution, Nothing)


            ' Figures are added only when a matrix exists, so a fitting without ports draws
            ' nothing in 3D.
            If Me.TransformationMatrix IsNot Nothing Then

                'Transform.

                model3DFigures.ForEach(Sub(f) f.Transformby(Me.TransformationMatrix))
                s.Figures.AddRange(model3DFigures)

            End If
            Return s

        End Function

        ''' <summary>
        ''' Gives one quantity item of 1 for the fitting's model, with its catalogue image and
        ''' number. With no model it gives an empty list.
        ''' </summary>
        Public Function GetQuantityEstimationItems() As List(Of Item) Implements ICountable.GetQuantityEstimationItems
            Dim items As New List(Of Item)
            Dim cache As New Cache(Cache.CachingModes.SizedImage)
            Me.FindAccessoryModel()
            If Me.AccessoryModel IsNot Nothing Then items.Add(New Item(Me.AccessoryModel, cache.GetCachedImage($"Accessories\{Me.AccessoryTable.Image}"), Me.Name, Me.AccessoryTable.Name, Me.AccessoryModel.ToString, 1, -1, 0, Me.AccessoryModel.CatalogueNo))
            Return items
        End Function

        ReadOnly Property BoqGroupingKey As String Implements IBoqGroupable.BoqGroupingKey
            Get
                ' Fittings with the same model share a grouping key, so the bill of quantities can
                ' group them.
                If Me.AccessoryModel Is Nothing Then Return ""
                Return $"{Me.AccessoryModel.guid} PlumbingPipeFitting"
            End Get

        End Property

        Public ReadOnly Property ConnectedPipeNames() As String
            Get
                ' Pipe names in ConnectedPipes order, separated by comma and space.
                Return String.Join(", ", (From p In Me.ConnectedPipes Select p.Name))
            End Get
        End Property

        Public Function GetPointTooltip(point As ConnectionPoint) As String Implements IPipeConnectableElement.GetPointTooltip
            Return String.Empty
        End Function

        ''' <summary>
        ''' Builds a text table of the given fittings. The columns are name, point, type and pipe
        ''' names, followed by any extra column names; an empty sequence gives an empty string.
        ''' </summary>
        Shared Function Tabulate(fittings As IEnumerable(Of PipeFitting), ParamArray extraColumns As String()) As String
            Dim s As String = String.Empty
            If Not fittings.Any Then Return s

            Dim columns As IEnumerable(Of String) = New String() {"Name", "Point", "Type", "ConnectedPipeNames"}.Concat(extraColumns)

            Dim t As New Table(Of PipeFitting)(fittings, columns.ToArray)

            s = t.Stringify()
            Return s
        End Function

        Public Overrides ReadOnly Property SelectionPriority As Integer
            Get
                Return 10
            End Get
        End Property
    End Class

End Namespace
