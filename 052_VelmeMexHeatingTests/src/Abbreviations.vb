Imports VelmeMex.Projects
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Tests.Abbreviations

Namespace Tests
    ''' <summary>
    ''' Shared helpers that drive the editor through ribbon tools and clicks. Each Add* helper
    ''' returns the last item in bld.Elements, so it relies on the click appending exactly one
    ''' element at the end of that list.
    ''' </summary>
    Public Class Abbreviations
        Public Shared ReadOnly Property prjh As HeatingProject
            Get
                ' Read again on every access, so it always reflects the project the test bed
                ' currently holds.
                Return VelmeMex.Tests.TestBed.Current.project
            End Get
        End Property

        Public Shared Function AddHeatPumpMono(Optional point As Point = Nothing) As Elements.HeatPump
            ClickTool("HeatPumpMono")
            Click(point, Keys.None)
            ' Throws if the click added nothing: Last fails on an empty list, and CType fails if
            ' the last element is of another type.
            Return CType(bld.Elements.Last, Elements.HeatPump)
        End Function

        Public Shared Function AddManifold(x As Double, y As Double) As Piping.Elements.Manifold
            Return AddManifold(New Point(x, y, 0, -1, -1))
        End Function

        Public Shared Function AddManifold(Optional point As Point = Nothing) As Piping.Elements.Manifold
            ClickTool("Manifold")
            pnl.Editor2dClick(point, MouseButtons.Left, Keys.None)
            Return CType(bld.Elements.Last, Piping.Elements.Manifold)
        End Function

        Public Shared Function AddBufferTank(x As Double, y As Double) As Elements.BufferTank
            Return AddBufferTank(New Point(x, y, 0, -1, -1))
        End Function

        Public Shared Function AddBufferTank(point As Point) As Elements.BufferTank
            ClickBufferTankTool()
            Click(point, Keys.None)
            Return CType(bld.Elements.Last, Elements.BufferTank)
        End Function

        Public Shared Function AddRadiator(x As Double, y As Double) As Elements.Radiator
            Return AddRadiator(New Point(x, y, 0, -1, -1))
        End Function

        Public Shared Function AddWallhungBoiler(x As Double, y As Double) As Elements.GasBoiler
            ClickTool("WallhungBoiler")
            Click(New Point(x, y, 0, -1, -1), Keys.None)
            Return CType(bld.Elements.Last, Elements.GasBoiler)
        End Function

        Public Shared Function AddRadiator(Optional point As Point = Nothing) As Elements.Radiator
            ClickTool("Radiator")
            Click(point, Keys.None)
            Return CType(bld.Elements.Last, Elements.Radiator)
        End Function

        Public Shared Function ClickSinglePipeTool(Optional elevationType As Piping.Tools.PipeElevationType = Piping.Tools.PipeElevationType.Manual, Optional pipingSystemToSelect As Piping.PipingSystem = Nothing) As Tools.PipeTool
            ClickTool("LoopPipe")
            ' The pipe tool is activated first so the piping system choice applies to it.
            If pipingSystemToSelect IsNot Nothing Then ClickSelectRibbonComboItem("PipingSystem", pipingSystemToSelect)
            Dim tool = CType(pnl.ActiveTool, Tools.PipeTool)
            ' The button is clicked only when the mode differs. Any requested value other than
            ' Manual maps to the auto button.
            If Not tool.ElevationType = elevationType Then
                Dim buttonKey = If(elevationType = Piping.Tools.PipeElevationType.Manual, "pipeelevationmanual", "pipeelevationauto")
                ClickRibbonButton(buttonKey)
            End If
            Return tool
        End Function

        Public Shared Sub ConnectDiffuserToSpigot(diffuser As Elements.AirDiffuser, spigot As Piping.Products.ConnectionPort)
            ClickTool("FlexibleAirDuct")
            ' The diffuser needs at least one pipe link. With none, FirstOrDefault gives Nothing
            ' and reading FinalPort throws.
            Dim startPoint = diffuser.PipeLinks.FirstOrDefault.FinalPort.Point
            Click(startPoint, Keys.None)
            ' The duct follows a Z-shaped path through the vertical midpoint. For example, start
            ' (0,0) and spigot (4,2) give clicks at (0,0), (0,1), (4,1), (4,2).
            Click(startPoint.X, (startPoint.Y + spigot.Point.Y) / 2)
            Click(spigot.Point.X, (startPoint.Y + spigot.Point.Y) / 2)
            Click(spigot.Point, Keys.None)
        End Sub

        Public Shared Sub ClickHeatLoadRibbonTab()
            ClickRibbonTab("TabHeatLoad")
        End Sub

        Public Shared Sub ClickCoolingLoadRibbonTab()
            ClickRibbonTab("TabCoolingLoad")
        End Sub

        Public Shared Sub ClickDebugSurfacesTool()
            ' The button is clicked after switching to the Heat Load tab, the tab this helper
            ' expects it on.
            ClickHeatLoadRibbonTab()
            ClickRibbonButton("DebugSurfaces")
        End Sub

        Public Shared Sub CalculateCoolingLoad()
            ClickCoolingLoadRibbonTab()
            ClickCoolingCalculateButton()
        End Sub

        Public Shared Sub ClickCoolingCalculateButton()
            ClickRibbonButton("Recalculate")
        End Sub

        Public Shared Sub ClickRediscoverSurfacesTool()
            ClickHeatLoadRibbonTab()
            ClickRibbonButton("RediscoverSurfaces")
        End Sub

        Public Shared Sub ClickDoublePipeTool()
            ClickTool("DoublePipe")
        End Sub

        Public Shared Sub ClickManifoldTool()
            ClickTool("Manifold")
        End Sub

        Public Shared Sub ClickRadiatorTool()
            ClickTool("Radiator")
        End Sub

        Public Shared Sub ClickBufferTankTool()
            ClickTool("BufferTank")
        End Sub

        Public Shared Sub ClickFloorHeatingTool()
            ClickTool("FloorHeating")
        End Sub

        ''' <summary>
        ''' Uses the same tool key as ClickFloorHeatingTool.
        ''' </summary>
        Public Shared Sub ClickUnderfloorTool()
            ClickTool("FloorHeating")
        End Sub

        Public Shared Sub ClickDuctedFanCoilTool()
            ClickTool("DuctedFanCoil")
        End Sub

        Public Shared Sub ClickAirDiffuserCeilingSupplyTool()
            ClickTool("AirDiffuserCeilingSupply")
        End Sub

        Public Shared Sub ClickAirDiffuserCeilingReturnTool()
            ClickTool("AirDiffuserCeilingReturn")
        End Sub

        Public Shared Sub ClickAirDiffuserWallSupplyTool()
            ClickTool("AirDiffuserWallSupply")
        End Sub

        Public Shared Sub ClickAirDiffuserWallReturnTool()
            ClickTool("AirDiffuserWallReturn")
        End Sub

        Public Shared Sub TestInitialize()
            ' Clears the building and then the heating project elements, so each test starts with
            ' no elements.
            ClearBuilding()
            prjh.ClearAllElements()
        End Sub
    End Class
End Namespace
