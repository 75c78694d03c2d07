' Implements the heating version of a pipe route. Calculate sets the route's flow G from its
' emitters, underfloor circuits or downstream element, derives the heat load Q, and calls
' SizeModelAndSolveHydraulics to pick a pipe model and fill the pressure-drop fields. It then
' walks upstream through buffer tanks, manifolds and fittings, passing flow to the routes that
' feed them. A shared list of visited routes ensures each route is computed at most once per
' Calculate call. The class also finds the route's end elements and ports from its pipes, takes
' its length from underfloor circuits when it has any, and supplies grid column lists.
Namespace Elements
    Public Class PipeRoute
        Inherits VelmeMex.Piping.Elements.PipeRoute
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Sigma defaults to 5 and is passed to the base. The calculations convert it with the
        ''' Temperature view unit and use it as the route's temperature drop.
        ''' </summary>
        Public Sub New(project As HeatingProject, type As RouteTypes, name As String, pipeModel As VelmeMex.Piping.Products.PipeModel, Optional sigma As Double = 5)
            MyBase.New(project, type, name, pipeModel, sigma)
        End Sub
        ''' <summary>
        ''' Builds a route from a piping system and an existing pipe list instead of a single pipe
        ''' model.
        ''' </summary>
        Public Sub New(project As Piping.IProjectWithPiping, type As RouteTypes, name As String, pipingSystem As VelmeMex.Piping.PipingSystem, pipes As IList(Of Piping.Elements.ConnectionPipe), sigma As Double)
            MyBase.New(project, type, name, pipingSystem, pipes, sigma)
        End Sub
        ''' <summary>
        ''' Returns the base Project typed as a heating project. The calculations read their pipe
        ''' and heating settings through it.
        ''' </summary>
        Public ReadOnly Property HeatingProject() As VelmeMex.Heating.HeatingProject
            Get
                Return Project
            End Get
        End Property

        ''' <summary>
        ''' Gives the grid columns in display order. Nested paths such as "ModelTable.Name" address
        ''' sub-properties. "V", "R", "Fittings_Zeta" and "Extra_Zeta" are plain strings, so
        ''' renaming those members will not update them here or in GridGroupProperties.
        ''' </summary>
        Public Shared ReadOnly Property GridVisibleColumns() As String()
            Get
                Return {
                    NameOf(PipeRoute.Name), NameOf(PipeRoute.RouteType), NameOf(PipeRoute.Node1Name), NameOf(PipeRoute.Node2Name),
                    NameOf(PipeRoute.Length), NameOf(ModelTable) & "." & NameOf(VelmeMex.Products.ModelTable.ManufacturerName), NameOf(ModelTable) & "." & NameOf(VelmeMex.Products.ModelTable.CategoryName), NameOf(ModelTable) & "." & NameOf(VelmeMex.Products.ModelTable.Name), NameOf(Model) & "." & NameOf(VelmeMex.Products.Model.Name), NameOf(PipeRoute.ModelSizing),
                    NameOf(PipeRoute.GModeManually), NameOf(PipeRoute.G), NameOf(PipeRoute.Dmin), "V", NameOf(PipeRoute.Vmax), "R", NameOf(PipeRoute.Rmax),
                    "Fittings_Zeta", "Extra_Zeta", NameOf(PipeRoute.Extra_kv),
            NameOf(PipeRoute.TubeR), NameOf(PipeRoute.Z1), NameOf(PipeRoute.Z2), NameOf(PipeRoute.Z3_FO), NameOf(PipeRoute.PD_FO),
                    NameOf(PipeRoute.Valve_kv_FO), NameOf(PipeRoute.Valve_kv_Balanced), NameOf(PipeRoute.Valve_Turns_Balanced), NameOf(PipeRoute.Z3_BAL), NameOf(PipeRoute.PD_BAL)
                }
            End Get
        End Property
        ''' <summary>
        ''' Groups subsets of the visible columns under a name. The same name is used as the key
        ''' that looks up the group's colour in the grid colour dictionary, so every group name must
        ''' exist there. RouteType, ManufacturerName and CategoryName are visible columns but belong
        ''' to no group.
        ''' </summary>
        Public Shared ReadOnly Property GridGroupProperties As List(Of VelmeMex.TSystem.Triple(Of String, String(), Drawing.Color))
            Get
                Dim dict = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
                Dim lst As New List(Of VelmeMex.TSystem.Triple(Of String, String(), Drawing.Color))
                lst.Add(New VelmeMex.TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupBasicData", {
                    NameOf(PipeRoute.Name), NameOf(PipeRoute.Node1Name), NameOf(PipeRoute.Node2Name), NameOf(PipeRoute.Length), NameOf(ModelTable) & "." & NameOf(VelmeMex.Products.ModelTable.Name), NameOf(Model) & "." & NameOf(VelmeMex.Products.Model.Name), NameOf(PipeRoute.ModelSizing)
                }, dict("GridGroupBasicData")
                ))
                lst.Add(New VelmeMex.TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHydraulicSolution", {
                    NameOf(PipeRoute.GModeManually), NameOf(PipeRoute.G), NameOf(PipeRoute.Dmin), "V", NameOf(PipeRoute.Vmax), "R", NameOf(PipeRoute.Rmax)
                }, dict("GridGroupHydraulicSolution")
                ))

                lst.Add(New VelmeMex.TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupLocalResistances", {
                "Fittings_Zeta", "Extra_Zeta", NameOf(PipeRoute.Extra_kv)
            }, dict("GridGroupLocalResistances")
            ))
                lst.Add(New VelmeMex.TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupPressureDropValveFullyOpen", {
           NameOf(PipeRoute.TubeR), NameOf(PipeRoute.Z1), NameOf(PipeRoute.Z2), NameOf(PipeRoute.Z3_FO), NameOf(PipeRoute.PD_FO)
       }, dict("GridGroupPressureDropValveFullyOpen")
       ))
                lst.Add(New VelmeMex.TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupPressureDropValveBalanced", {
       NameOf(PipeRoute.Valve_kv_FO), NameOf(PipeRoute.Valve_kv_Balanced), NameOf(PipeRoute.Valve_Turns_Balanced), NameOf(PipeRoute.Z3_BAL), NameOf(PipeRoute.PD_BAL)
   }, dict("GridGroupPressureDropValveBalanced")
   ))
                Return lst
            End Get
        End Property
        ''' <summary>
        ''' Chooses the pipe model and computes velocity, friction and pressure-drop components from
        ''' the current G, Vmax, Rmax, Length and Sigma. Calculate_SaveRecursion calls it after G is
        ''' final, so it must run after G is set.
        ''' </summary>
        Public Overrides Sub SizeModelAndSolveHydraulics()
            Dim LdeviceDensity = HeatingProject.PipeSettings.DENSITY
            Dim Lv = HeatingProject.PipeSettings.Water_v
            Dim LPIPE_VPE_e = HeatingProject.PipeSettings.PIPE_VPE_e
            ' Roughness defaults to the VPE value and is replaced only for copper or steel tube
            ' tables.
            Select Case Model.PipeTable.Material
                Case Piping.Products.PipeTable.TubeMaterial.Copper
                    LPIPE_VPE_e = HeatingProject.PipeSettings.PIPE_COPPER_e
                Case Piping.Products.PipeTable.TubeMaterial.Steel
                    LPIPE_VPE_e = HeatingProject.PipeSettings.PIPE_STEEL_e
            End Select
            ' Inputs are converted from their view units into the units the hydraulic functions
            ' expect before any comparison with the table diameters.
            Dim Lb = Project.Units.Convert(Me.G, VelmeMex.Units.ViewUnit.WaterFlowRate)
            Dim LCriticalWaterVelocity = Project.Units.Convert(Me.Vmax, VelmeMex.Units.ViewUnit.WaterVelocity)
            Dim LCriticalPressureDrop = Project.Units.Convert(Me.Rmax, VelmeMex.Units.ViewUnit.WaterPressureDrop)
            Dim LL_tube = Project.Units.Convert(Length, VelmeMex.Units.ViewUnit.Length)
            Dim Lsigma = Project.Units.Convert(Sigma, VelmeMex.Units.ViewUnit.Temperature)
            Dim w As Double = 0
            Dim r As Double = 0
            Dim LCH As Double = 0
            Dim LCH2 As Double = 0
            Dim TubeZita As Double = 0

            ' Auto sizing scans the table in its stored order and keeps the first model with D2 at
            ' least Dmin, velocity within Vmax and friction drop within Rmax. Example: with lambda
            ' 0.03, density 1000, w 0.5 and D2 16, r = 0.03·1000·0.25/(20·0.016) ≈ 23.4.
            If Me.ModelSizing = Piping.Elements.Sizing.Auto Then
                Dim probeName = CType(Model, VelmeMex.Products.Model).Name
                Dim found = False
                For Each candidate In ModelTable.Models
                    Dim m = DirectCast(candidate, Piping.Products.PipeModel)
                    If m.D2 >= Dmin Then
                        w = Piping.Calculations.Hydraulics.FindWaterVelocity(Lb, m.D2)
                        If w <= LCriticalWaterVelocity Then
                            LCH = 0
                            LCH2 = Piping.Calculations.Hydraulics.Colebrook(m.D2, w, LPIPE_VPE_e, Lv, LCH)
                            r = (LCH2 * LdeviceDensity * w ^ 2) / (20 * (m.D2 / 1000))
                            If r <= LCriticalPressureDrop Then
                                Model = m
                                found = True
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' If no model meets all limits, the last model in the table is used.
                If Not found Then
                    Model = CType(ModelTable.Models.LastItem, Piping.Products.PipeModel)
                End If
            End If
            ' An underfloor route always takes its tube model from the first circuit's floor
            ' heating system, overriding the auto-sized choice.
            If RouteType = RouteTypes.UnderFloorCircuit Then
                If UnderFloorCircuits.Count > 0 Then
                    Model = UnderFloorCircuits(0).FloorHeatingSystem.TubeModel
                End If
            End If
            ' Velocity and friction are recomputed for the final model's d2. When d2 is not
            ' positive, r is not recomputed and keeps whatever the sizing loop left.
            w = Piping.Calculations.Hydraulics.FindWaterVelocity(Lb, d2)
            LCH2 = Piping.Calculations.Hydraulics.Colebrook(d2, w, LPIPE_VPE_e, Lv, LCH)
            If d2 > 0 Then r = (LCH2 * LdeviceDensity * w ^ 2) / (20 * (d2 / 1000))
            ' Rp is the converted flow scaled by 1000. Both the kv lookup and the
            ' differential-manifold formula below use it.
            Dim Rp As Double = Lb * 1000
            ' Line friction is r/1000 multiplied by the route length, which comes from the
            ' underfloor circuits when present.
            Dim LTubeR As Double = (r / 1000) * LL_tube
            ' Local losses are the summed zeta values times density/20000 times w². Example: zeta
            ' 3, density 1000 and w 0.5 give 3·0.05·0.25 = 0.0375.
            Dim LZ1 As Double = ((Fittings_zeta + Extra_zeta) * (HeatingProject.PipeSettings.DENSITY / 20000) * (w ^ 2))
            ' Z2 starts from ValvesPressureDrop and is stored in _Z2 without conversion. The
            ' Extra_kv drop is therefore converted from unit 702 into the project's water pressure
            ' drop unit before being added.
            Dim LZ2 As Double = Me.ValvesPressureDrop
            If Extra_kv > 0 Then
                Dim ct = Piping.Products.ValveKVs.FindValve_PD_kPa(Extra_kv, Rp)
                LZ2 = LZ2 + Units.UnitConverter.Convert(ct, 702, Project.Units.Unit_WaterPressureDrop)
            End If
            Dim LZ3_FO As Double = 0
            ' Z3_FO is non-zero only when the route starts at a differential manifold with a
            ' positive kv. As a side effect, this writes that kv into Valve_kv_FO. Example: Rp 200
            ' and kv 2 give (20/2)²/1000 = 0.1.
            If FromElement IsNot Nothing Then
                Dim Lpipe_zeta As Double = 2 '' is Tee
                Dim LE_Manifold As Piping.Elements.Manifold = TryCast(FromElement, Piping.Elements.Manifold)
                If LE_Manifold IsNot Nothing Then
                    If LE_Manifold.ModelTable.ManifoldType = Piping.Products.TypeOfManifold.DifferentialManifold Then
                        Valve_kv_FO = LE_Manifold.ModelTable.ValveKVs.KVs
                        If Valve_kv_FO > 0 Then
                            LZ3_FO = ((((0.1 * Rp) / Valve_kv_FO) ^ 2)) / 1000
                        End If
                    End If
                End If
            End If

            ' Results are converted into each field's view unit before PD_FO adds them, so the sum
            ' is in view units. The balanced values are copied straight from the fully-open ones.
            _V.Value = Units.UnitConverter.Convert(w, VelmeMex.Units.ViewUnit.WaterVelocity, _V.ViewUnit)
            _R.Value = Units.UnitConverter.Convert(r, VelmeMex.Units.ViewUnit.WaterPressureDrop, _R.ViewUnit)
            _TubeR.Value = Units.UnitConverter.Convert(LTubeR, 701, _TubeR.ViewUnit)
            _Z1.Value = Units.UnitConverter.Convert(LZ1, 701, _Z1.ViewUnit)
            _Z2.Value = LZ2
            _Z3_FO.Value = Units.UnitConverter.Convert(LZ3_FO, 701, _Z3_FO.ViewUnit)
            _PD_FO.Value = _TubeR.Value + _Z1.Value + _Z2.Value + _Z3_FO.Value
            _Z3_BAL.Value = _Z3_FO.Value
            _PD_BAL.Value = _PD_FO.Value
        End Sub
        ''' <summary>
        ''' Builds a new list from LoopElements on each call, keeping only HeatEmitter items in loop
        ''' order. The warm-water calculation depends on that order.
        ''' </summary>
        Public ReadOnly Property HeatEmitters As VelmeMex.TSystem.ComponentModel.ExtendedList(Of HeatEmitter)
            Get
                Dim lst As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of HeatEmitter)
                For Each item In LoopElements
                    If TypeOf item Is HeatEmitter Then
                        lst.Add(CType(item, HeatEmitter))
                    End If
                Next
                Return lst
            End Get
        End Property
        Public ReadOnly Property HeatEmittersUFH As VelmeMex.TSystem.ComponentModel.ExtendedList(Of UnderfloorCircuit)
            Get
                Dim lst As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of UnderfloorCircuit)
                For Each item In LoopElements
                    If TypeOf item Is UnderfloorCircuit Then
                        lst.Add(CType(item, UnderfloorCircuit))
                    End If
                Next
                Return lst
            End Get
        End Property
        ''' <summary>
        ''' Counts radiator-type emitters and underfloor circuits together, each taken from
        ''' LoopElements.
        ''' </summary>
        Public Overrides ReadOnly Property HeatEmittersCount As Integer
            Get
                Return HeatEmitters.Count + HeatEmittersUFH.Count
            End Get
        End Property
        ''' <summary>
        ''' Without pipes, returns the building's circuits whose PipeRoute is this route. With
        ''' pipes, returns the distinct circuits found at either end of any of its pipes instead.
        ''' The result is a lazy query, so each Count or Any re-evaluates it.
        ''' </summary>
        Public ReadOnly Property UnderFloorCircuits() As IEnumerable(Of UnderfloorCircuit)
            Get
                Dim result = From c In Building.Elements.OfType(Of UnderfloorCircuit)()
                             Where c.PipeRoute Is Me

                Dim lstPipe = GetPipes(Piping.Elements.PipeRunningFluid.All)
                If Not lstPipe.Any() Then Return result

                Dim pipes = Me.GetPipes(Piping.Elements.PipeRunningFluid.All)
                Return pipes.SelectMany(Function(p As Piping.Elements.ConnectionPipe) {p.FromElement, p.ToElement}).OfType(Of UnderfloorCircuit).Distinct
            End Get
        End Property
        ''' <summary>
        ''' Filters the HeatEmitters list, so each call rebuilds both lists.
        ''' </summary>
        Public ReadOnly Property Radiators As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Radiator)
            Get
                Dim lst As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Radiator)
                For Each item In HeatEmitters
                    If TypeOf item Is Radiator Then
                        lst.Add(CType(item, Radiator))
                    End If
                Next
                Return lst
            End Get
        End Property
        ''' <summary>
        ''' Cooling warm-water routes only recalculate fan coil units at either end and return
        ''' without computing flow. Other routes start the upstream walk with an empty visited list.
        ''' Every heat emitter in the building then recomputes Calculate_Sum_Dp_TA after all flows
        ''' are set.
        ''' </summary>
        Public Overrides Sub Calculate()
            If Me.RouteType = Piping.Elements.PipeRoute.RouteTypes.CoolingWarmWater Then
                If TypeOf FromElement Is FanCoilUnit Then
                    CType(FromElement, FanCoilUnit).Calculate()
                End If
                If TypeOf ToElement Is FanCoilUnit Then
                    CType(ToElement, FanCoilUnit).Calculate()
                End If
                Exit Sub
            End If

            Dim calculatedRoutes = New List(Of PipeRoute)
            Calculate_SaveRecursion(calculatedRoutes)
            For Each e In Project.Building.Elements.OfType(Of HeatEmitter)()
                e.Calculate_Sum_Dp_TA()
            Next
        End Sub
        ''' <summary>
        ''' The route is added to the visited list before any work. A cycle that leads back here, or
        ''' a second path to an already computed route, therefore stops immediately.
        ''' </summary>
        Private Sub Calculate_SaveRecursion(CalculatedPipeRoutes As List(Of PipeRoute))
            If CalculatedPipeRoutes.Contains(Me) Then Exit Sub
            CalculatedPipeRoutes.Add(Me)

            Dim Lsigma = Building.Units.Convert(Sigma, VelmeMex.Units.ViewUnit.Temperature)
            Dim LG As Double = 0
            Dim LQ As Double = 0

            Select Case RouteType
                Case Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit
                    For Each uf In UnderFloorCircuits
                        LQ += uf.Q_HK
                    Next
                    LG = Piping.Calculations.Hydraulics.FindWaterFlowRate(LQ, Lsigma)
                    _G.Value = Units.UnitConverter.Convert(LG / 1000, VelmeMex.Units.ViewUnit.WaterFlowRate, _G.ViewUnit)

                Case Piping.Elements.PipeRoute.RouteTypes.HeatingWarmWater
                    ' The radiator path runs only when the first emitter is a Radiator. Fan coils
                    ' later in the same list still add their Qmin to the load. Example Qmin with a
                    ' room: 100% of RoomQN 1000 with a 10% reduction factor gives 1·1.1·1000 =
                    ' 1100.
                    If HeatEmitters.Count > 0 Then
                        If TypeOf HeatEmitters(0) Is Radiator Then
                            For Each LHeatEmitter In HeatEmitters
                                If TypeOf LHeatEmitter Is Radiator Then
                                    Dim LRadiator As Radiator = CType(LHeatEmitter, Radiator)
                                    If LRadiator.Room IsNot Nothing Then
                                        LRadiator.Qmin = LRadiator.ROOM_QN_PERCENT / 100 * (LRadiator.REDUCTION_FACTOR_PERCENT / 100 + 1) * LRadiator.RoomQN
                                    Else
                                        ' Without a room, Qmin is based on Pn, and Qmin60 is set
                                        ' as CoefK times Qmin.
                                        LRadiator.Qmin = (LRadiator.REDUCTION_FACTOR_PERCENT / 100 + 1) * LRadiator.Pn
                                        LRadiator.Qmin60 = LRadiator.CoefK * LRadiator.Qmin
                                    End If
                                    LQ += LRadiator.Qmin
                                ElseIf TypeOf LHeatEmitter Is FanCoilUnit Then
                                    Dim LFan As FanCoilUnit = CType(LHeatEmitter, FanCoilUnit)
                                    If LFan.Room IsNot Nothing Then
                                        LFan.Qmin = LFan.ROOM_QN_PERCENT / 100 * LFan.RoomQN
                                    Else
                                        LFan.Qmin = LFan.Pc_H_max
                                    End If
                                    LQ += LFan.Qmin
                                End If
                            Next
                            LG = Piping.Calculations.Hydraulics.FindWaterFlowRate(LQ, Lsigma)

                            ' The radiators are treated in list order. Each one gets the current
                            ' supply temperature, a G_PERCENT share of the route flow and a return
                            ' temperature equal to supply minus the drop for its Qmin and that
                            ' share. The next supply temperature is the mix of the two. Example:
                            ' supply 70, return 50 and G_PERCENT 40 give 0.6·70 + 0.4·50 = 62.
                            Dim Lthita_V = HeatingProject.HeatingSettings.Thita_V_RAD

                            For Each LHeatEmitter In HeatEmitters
                                If TypeOf LHeatEmitter Is Radiator Then
                                    Dim LRadiator As Radiator = CType(LHeatEmitter, Radiator)

                                    LRadiator.thita_V = Lthita_V

                                    LRadiator.G = Units.UnitConverter.Convert(LG * (LRadiator.G_PERCENT / 100), VelmeMex.Units.ViewUnit.CircuitWaterFlowRate, Me.Project.Units.Unit_CircuitWaterFlowRate)
                                    Dim Lsigma2 = Piping.Calculations.Hydraulics.FindWatersigma(LRadiator.Qmin, LG * (LRadiator.G_PERCENT / 100))
                                    LRadiator.thita_R = LRadiator.thita_V - Lsigma2
                                    LRadiator.SizeModel()

                                    Dim Sol As Double = LRadiator.G_PERCENT / 100
                                    Dim Sil As Double = 1 - Sol
                                    Lthita_V = Sil * LRadiator.thita_V + Sol * LRadiator.thita_R
                                End If
                            Next
                            _G.Value = Units.UnitConverter.Convert(LG / 1000, VelmeMex.Units.ViewUnit.WaterFlowRate, _G.ViewUnit)
                        ElseIf TypeOf HeatEmitters(0) Is FanCoilUnit Then
                            Dim LFanCoilUnit As FanCoilUnit = CType(HeatEmitters(0), FanCoilUnit)
                            _G.Value = Units.UnitConverter.ChangeCircuitWaterFlowRateToWaterFlowRate(LFanCoilUnit.G, Project.Units.Unit_CircuitWaterFlowRate, Project.Units.Unit_WaterFlowRate)
                        ElseIf TypeOf HeatEmitters(0) Is DHWBoiler Then
                            Dim LDHWBoiler As DHWBoiler = CType(HeatEmitters(0), DHWBoiler)
                            _G.Value = Units.UnitConverter.ChangeCircuitWaterFlowRateToWaterFlowRate(LDHWBoiler.LOWER_G, Project.Units.Unit_CircuitWaterFlowRate, Project.Units.Unit_WaterFlowRate)
                        End If

                    End If

                Case Else
                    ' In manual mode G is left as entered, and Q and sizing below still use it.
                    If Me.GModeManually Then
                    Else
                        If ToElement IsNot Nothing Then
                            If TypeOf ToElement Is HeatEmitter Then
                                Dim LRD1 = TryCast(ToElement, HeatEmitter)
                                ' A branch that ends at a radiator carries the radiator's load at the
                                ' route's temperature drop, as a warm-water route does for its radiators.
                                Dim LRad = TryCast(ToElement, Radiator)
                                If LRad IsNot Nothing AndAlso LRad.GwMode = Radiator.Radiator_GwMode.Calculated Then
                                    ' The first SizeModel call comes before Qmin is read. The
                                    ' second comes after the new G and temperatures are set, so
                                    ' the radiator ends up sized with its final flow.
                                    LRad.SizeModel()
                                    LG = Piping.Calculations.Hydraulics.FindWaterFlowRate(LRad.Qmin, Lsigma)
                                    LRad.thita_V = HeatingProject.HeatingSettings.Thita_V_RAD
                                    LRad.thita_R = LRad.thita_V - Lsigma
                                    LRad.G = Units.UnitConverter.Convert(LG, VelmeMex.Units.ViewUnit.CircuitWaterFlowRate, Me.Project.Units.Unit_CircuitWaterFlowRate)
                                    LRad.SizeModel()
                                End If
                                ' For any emitter, the route flow is the emitter's G, whether it
                                ' was just computed or kept in another GwMode.
                                _G.Value = Units.UnitConverter.ChangeCircuitWaterFlowRateToWaterFlowRate(LRD1.G, Project.Units.Unit_CircuitWaterFlowRate, Project.Units.Unit_WaterFlowRate)
                            ElseIf TypeOf ToElement Is Piping.Elements.Manifold Then
                                Dim LTap = TryCast(ToElement, Piping.Elements.Manifold)
                                _G.Value = LTap.G
                            ElseIf TypeOf ToElement Is Piping.Elements.PipeFitting Then
                                Dim LFitting = TryCast(ToElement, Piping.Elements.PipeFitting)
                                ' A stop end gives zero flow. Other fitting types leave G
                                ' unchanged.
                                If LFitting.Type = Piping.Elements.PipeFitting.FittingType.StopEnd Then
                                    _G.Value = 0
                                End If
                            End If
                        Else
                            _G.Value = 0
                        End If
                    End If
            End Select

            ' Q is derived from the stored flow G, so branches that only set _G directly are included.
            LG = Project.Units.Convert(Me.G, VelmeMex.Units.ViewUnit.WaterFlowRate) * 1000
            ' Q is recomputed from the final G and Sigma for every route type. The model sizing
            ' then uses that same G.
            LQ = Piping.Calculations.Hydraulics.FindWaterHeatLoad(LG, Lsigma)
            _Q.Value = Units.UnitConverter.Convert(LQ, VelmeMex.Units.ViewUnit.HeatLoad, _Q.ViewUnit)
            SizeModelAndSolveHydraulics()

            'Recursion
            Select Case True
                ' The upstream walk: a buffer tank's incoming route receives this route's G
                ' unchanged and is then calculated.
                Case TypeOf FromElement Is BufferTank
                    Dim LBufferTank As BufferTank = CType(FromElement, BufferTank)
                    If LBufferTank.IncomingPipeRoute IsNot Nothing Then
                        LBufferTank.IncomingPipeRoute.G = G
                        LBufferTank.IncomingPipeRoute.Calculate_SaveRecursion(CalculatedPipeRoutes)
                    End If
                ' The manifold recalculates first, and its G, not this route's, is passed to its
                ' incoming route.
                Case TypeOf FromElement Is Piping.Elements.Manifold
                    Dim LManifold As Piping.Elements.Manifold = CType(FromElement, Piping.Elements.Manifold)
                    LManifold.Calculate()
                    If LManifold.IncomingPipeRoute IsNot Nothing Then
                        LManifold.IncomingPipeRoute.G = LManifold.G
                        CType(LManifold.IncomingPipeRoute, PipeRoute).Calculate_SaveRecursion(CalculatedPipeRoutes)
                    End If
                ' At a fitting that is not a stop end, the flows of all routes leaving it are
                ' summed and assigned to every route entering it. Example: outgoing 0.2 and 0.3
                ' give each incoming route 0.5. G is assigned before the callee checks the visited
                ' list, so a route already computed gets the new G but is not recalculated.
                Case TypeOf FromElement Is Piping.Elements.PipeFitting
                    Dim LPipeFitting = CType(FromElement, Piping.Elements.PipeFitting)
                    If Not LPipeFitting.IsStopEnd Then
                        Dim CP = LPipeFitting.ConnectedPipes
                        Dim Gto As Double = 0
                        For Each p In CP
                            If p.FromElement Is LPipeFitting Then
                                Gto += p.PipeRoute.G
                            End If
                        Next
                        For Each p In CP
                            If p.ToElement Is LPipeFitting Then
                                p.PipeRoute.G = Gto
                                CType(p.PipeRoute, PipeRoute).Calculate_SaveRecursion(CalculatedPipeRoutes)
                            End If
                        Next
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Only pipes with the same fluid as the first pipe are considered. For each pipe in order,
        ''' the first match wins, in priority order: generator, manifold, buffer tank, air diffuser,
        ''' fan coil, then a junction or stop-end fitting. An empty list returns Nothing.
        ''' </summary>
        Public Overrides Function GetFromElement(Optional pipes As IList(Of Piping.Elements.ConnectionPipe) = Nothing) As Architectural.Elements.Element
            If pipes Is Nothing Then pipes = Me.GetPipes(Piping.Elements.PipeRunningFluid.All).Cast(Of Piping.Elements.ConnectionPipe)().ToList
            Dim LPipeFluid = If(pipes.Count > 0, pipes(0).PipeFluid, Piping.Elements.PipeRunningFluid.All)
            Dim pps = From p In pipes Where p.PipeFluid = LPipeFluid
            For Each p In pps.Cast(Of ConnectionPipe)()
                If p.FromHeatGenerator IsNot Nothing Then Return p.FromHeatGenerator
                If p.FromManifold IsNot Nothing Then Return p.FromManifold
                If p.FromBufferTank IsNot Nothing Then Return p.FromBufferTank
                If p.FromAirDiffuser IsNot Nothing Then Return p.FromAirDiffuser
                If p.FromFanCoilUnit IsNot Nothing Then Return p.FromFanCoilUnit
                If p.FromFitting IsNot Nothing AndAlso (p.FromFitting.IsJunction OrElse p.FromFitting.IsStopEnd) Then Return p.FromFitting
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Cold-water cooling routes look at cold pipes and other routes at warm pipes. Other
        ''' routes accept only a pipe that starts at a manifold. Pipes starting at a stop end are
        ''' skipped.
        ''' </summary>
        Public Overrides ReadOnly Property FromConnectionPort As Piping.Products.ConnectionPort
            Get
                Dim pipes = If(RouteType <> RouteTypes.CoolingColdWater, GetPipes(Piping.Elements.PipeRunningFluid.Warm), GetPipes(Piping.Elements.PipeRunningFluid.Cold))
                For Each p In pipes.Cast(Of ConnectionPipe)
                    If p.FromElement Is Nothing Then Continue For
                    If RouteType <> RouteTypes.CoolingColdWater AndAlso p.FromManifold Is Nothing Then Continue For
                    If p.FromFitting IsNot Nothing AndAlso p.FromFitting.Type = Piping.Elements.PipeFitting.FittingType.StopEnd Then Continue For
                    Return p.FromConnectionPort
                Next
                Return Nothing
            End Get
        End Property


        ''' <summary>
        ''' Uses the same priority as GetFromElement, but heat emitters also count as an end, except
        ''' on HeatingWarmWater routes. There, emitters are ignored, so a manifold or fitting is
        ''' found instead.
        ''' </summary>
        Public Overrides Function GetToElement(Optional pipes As IList(Of Piping.Elements.ConnectionPipe) = Nothing) As Architectural.Elements.Element
            If pipes Is Nothing Then pipes = Me.GetPipes(Piping.Elements.PipeRunningFluid.All).Cast(Of Piping.Elements.ConnectionPipe)().ToList
            Dim LPipeFluid = If(pipes.Count > 0, pipes(0).PipeFluid, Piping.Elements.PipeRunningFluid.All)
            Dim pps = From p In pipes Where p.PipeFluid = LPipeFluid
            For Each p In pps.Cast(Of ConnectionPipe)()
                If p.ToHeatGenerator IsNot Nothing Then Return p.ToHeatGenerator
                If p.ToManifold IsNot Nothing Then Return p.ToManifold
                If p.ToBufferTank IsNot Nothing Then Return p.ToBufferTank
                If p.ToAirDiffuser IsNot Nothing Then Return p.ToAirDiffuser
                If p.ToFanCoilUnit IsNot Nothing Then Return p.ToFanCoilUnit
                If RouteType <> Piping.Elements.PipeRoute.RouteTypes.HeatingWarmWater AndAlso TypeOf p.ToElement Is HeatEmitter Then Return p.ToElement
                If p.ToFitting IsNot Nothing AndAlso (p.ToFitting.IsJunction OrElse p.ToFitting.IsStopEnd) Then Return p.ToFitting
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Mirrors FromConnectionPort for the pipe's end. Routes other than cold-water cooling need
        ''' a pipe that ends at a manifold.
        ''' </summary>
        Public Overrides ReadOnly Property ToConnectionPort As Piping.Products.ConnectionPort
            Get
                Dim pipes = If(RouteType <> RouteTypes.CoolingColdWater, GetPipes(Piping.Elements.PipeRunningFluid.Warm), GetPipes(Piping.Elements.PipeRunningFluid.Cold))
                For Each p In pipes.Cast(Of ConnectionPipe).ToList()
                    If p.ToElement Is Nothing Then Continue For
                    If RouteType <> RouteTypes.CoolingColdWater AndAlso p.ToManifold Is Nothing Then Continue For
                    If p.ToFitting IsNot Nothing AndAlso p.ToFitting.Type = Piping.Elements.PipeFitting.FittingType.StopEnd Then Continue For
                    Return p.ToConnectionPort
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Returns 0 with no circuits. Otherwise it sums the circuits' connection pipe lengths.
        ''' </summary>
        Public ReadOnly Property UFConnectionPipeTotalLength As Double
            Get
                If UnderFloorCircuits.Count <= 0 Then Return 0
                Return UnderFloorCircuits.ToList().Sum(Function(uf As UnderfloorCircuit) uf.ConnectionPipeLength)
            End Get
        End Property
        ''' <summary>
        ''' Returns 0 with no circuits. Otherwise it sums the circuits' in-floor circuit pipe
        ''' lengths.
        ''' </summary>
        Public ReadOnly Property UFCircuitPipeTotalLength As Double
            Get
                If UnderFloorCircuits.Count <= 0 Then Return 0
                Return UnderFloorCircuits.ToList().Sum(Function(uf As UnderfloorCircuit) uf.CircuitPipeLength)
            End Get
        End Property
        ''' <summary>
        ''' When underfloor circuits exist, their total pipe length replaces the drawn pipe length.
        ''' The TubeR friction calculation uses this value.
        ''' </summary>
        Public Overrides ReadOnly Property Length As Double
            Get
                If UnderFloorCircuits.Count > 0 Then
                    Return UnderFloorCircuits.ToList().Sum(Function(uf As UnderfloorCircuit) uf.TotalPipeLength)
                Else
                    Return GetTotalPipeLength()
                End If
            End Get
        End Property
        ''' <summary>
        ''' A route is an orphan only when it has neither pipes nor underfloor circuits pointing at
        ''' it.
        ''' </summary>
        Public Overrides Function IsOrphan() As Boolean
            Return Not HasPipesOrUnderFloorCircuits()
        End Function
        Public Function HasPipesOrUnderFloorCircuits() As Boolean
            Return Me.GetPipes(Piping.Elements.PipeRunningFluid.All).Any() OrElse UnderFloorCircuits.Any
        End Function

    End Class
End Namespace
