' Shortcuts for heating UI tests that drive the application as a user would: pick a tool by its
' key, click in the building model panel, then return whatever element is now last in the
' building. Each Add helper assumes its click appends exactly one element of the expected type,
' because it casts bld.Elements.Last and the cast fails on any other type. Ribbon helpers switch
' to the right tab before pressing buttons found only there. The region at the end hands calls on
' to the shared test abbreviations, so heating tests need only this class. TestInitialize clears
' the building before the heating project's elements.
Imports VelmeMex.Projects
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Tests.Abbreviations

Namespace Global.VelmeMex.Heating.Tests
    Public Class Abbreviations
        ''' <summary>
        ''' Read from the test bed on every access, so after a Reset it already gives the new
        ''' project.
        ''' </summary>
        Public Shared ReadOnly Property prjh As HeatingProject
            Get
                Return VelmeMex.Tests.TestBed.Current.project
            End Get
        End Property

        ''' <summary>
        ''' With no point given, Nothing goes on to Click unchanged; what happens then is up to that
        ''' helper.
        ''' </summary>
        Public Shared Function AddHeatPumpMono(Optional point As Point = Nothing) As Elements.HeatPump
            ClickTool("HeatPumpMono")
            Click(point, Keys.None)
            Return CType(bld.Elements.Last, Elements.HeatPump)
        End Function

        Public Shared Function AddManifold(x As Double, y As Double) As VelmeMex.Piping.Elements.Manifold
            ' Same five-argument point, at height 0 with -1, -1, that every x, y overload in this
            ' class builds.
            Return AddManifold(New Point(x, y, 0, -1, -1))
        End Function

        Public Shared Function AddManifold(Optional point As Point = Nothing) As VelmeMex.Piping.Elements.Manifold
            ClickTool("Manifold")
            ' Unlike the other Add helpers, this clicks straight through the panel's 2D editor
            ' with the left button rather than through Click.
            pnl.Editor2dClick(point, MouseButtons.Left, Keys.None)
            Return CType(bld.Elements.Last, VelmeMex.Piping.Elements.Manifold)
        End Function

        Public Shared Function AddBufferTank(x As Double, y As Double) As Elements.BufferTank
            Return AddBufferTank(New Point(x, y, 0, -1, -1))
        End Function

        Public Shared Function AddBufferTank(point As Point) As Elements.BufferTank
            ' This overload takes a required point, unlike the optional point on the radiator,
            ' manifold and heat pump helpers.
            ClickBufferTankTool()
            Click(point, Keys.None)
            Return CType(bld.Elements.Last, Elements.BufferTank)
        End Function

        Public Shared Function AddRadiator(x As Double, y As Double) As Elements.Radiator
            Return AddRadiator(New Point(x, y, 0, -1, -1))
        End Function

        Public Shared Function AddWallhungBoiler(x As Double, y As Double) As Elements.GasBoiler
            ' The wall-hung boiler tool places an element read back as a GasBoiler, so the cast
            ' must match that type.
            ClickTool("WallhungBoiler")
            Click(New Point(x, y, 0, -1, -1), Keys.None)
            Return CType(bld.Elements.Last, Elements.GasBoiler)
        End Function

        Public Shared Function AddRadiator(Optional point As Point = Nothing) As Elements.Radiator
            ClickTool("Radiator")
            Click(point, Keys.None)
            Return CType(bld.Elements.Last, Elements.Radiator)
        End Function

        ''' <summary>
        ''' Picks the loop pipe tool, optionally chooses a piping system from the ribbon combo, then
        ''' makes the tool's elevation type match the request; the returned tool is the one read
        ''' before any elevation button is pressed.
        ''' </summary>
        Public Shared Function ClickSinglePipeTool(Optional elevationType As VelmeMex.Piping.Tools.PipeElevationType = VelmeMex.Piping.Tools.PipeElevationType.Manual, Optional pipingSystemToSelect As VelmeMex.Piping.PipingSystem = Nothing) As Tools.PipeTool
            ClickTool("LoopPipe")
            If pipingSystemToSelect IsNot Nothing Then ClickSelectRibbonComboItem("PipingSystem", pipingSystemToSelect)
            Dim tool = CType(pnl.ActiveTool, Tools.PipeTool)
            ' The ribbon button is pressed only on a mismatch; for example, a tool in automatic
            ' mode with Manual requested gets "pipeelevationmanual", while a tool already in
            ' Manual gets no click.
            If Not tool.ElevationType = elevationType Then
                Dim buttonKey = If(elevationType = VelmeMex.Piping.Tools.PipeElevationType.Manual, "pipeelevationmanual", "pipeelevationauto")
                ClickRibbonButton(buttonKey)
            End If
            Return tool
        End Function

        ''' <summary>
        ''' Draws a flexible duct in four clicks forming a Z: for a port at (0, 0) and a spigot at
        ''' (4, 6) it clicks (0, 0), (0, 3), (4, 3), (4, 6), turning at half the Y distance. The
        ''' diffuser needs at least one pipe link for its start point.
        ''' </summary>
        Public Shared Sub ConnectDiffuserToSpigot(diffuser As Elements.AirDiffuser, spigot As VelmeMex.Piping.Products.ConnectionPort)
            ClickTool("FlexibleAirDuct")
            Dim startPoint = diffuser.PipeLinks.FirstOrDefault.FinalPort.Point
            Click(startPoint, Keys.None)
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

        ''' <summary>
        ''' Debug surfaces is on the heat load tab, so that tab is opened before its button is
        ''' pressed.
        ''' </summary>
        Public Shared Sub ClickDebugSurfacesTool()
            ClickHeatLoadRibbonTab()
            ClickRibbonButton("DebugSurfaces")
        End Sub

        ''' <summary>
        ''' Opens the cooling tab first, because the Recalculate button is pressed by key and has to
        ''' be on the shown ribbon.
        ''' </summary>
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

        ''' <summary>
        ''' Empties the building model before the heating project's own element list.
        ''' </summary>
        Public Shared Sub TestInitialize()
            ClearBuilding()
            prjh.ClearAllElements()
        End Sub

#Region "Program, panel and clicks"
        ' The heating tests reach the test bed, the building model panel and its clicks through this
        ' class too (Abbreviations.frm, Tests.Abbreviations.Click ...): these hand on to
        ' VelmeMex.Tests.Abbreviations and VelmeMex.Architectural.Tests.Abbreviations.

        Public Shared ReadOnly Property frm As VelmeMex.Applications.MainForms.frmProjectMain
            Get
                Return VelmeMex.Tests.Abbreviations.frm
            End Get
        End Property

        Public Shared ReadOnly Property pnl As VelmeMex.Architectural.UI.pnlBuildingModel
            Get
                Return VelmeMex.Architectural.Tests.Abbreviations.pnl
            End Get
        End Property

        ''' <summary>
        ''' Starts from a new project, as the test bed's Reset does.
        ''' </summary>
        Public Shared Sub Reset()
            VelmeMex.Tests.Abbreviations.Reset()
        End Sub

        Public Shared Sub ClearBuilding()
            VelmeMex.Architectural.Tests.Abbreviations.ClearBuilding()
        End Sub

        Public Shared Sub ClickRibbonButton(key As String)
            VelmeMex.Tests.Abbreviations.ClickRibbonButton(key)
        End Sub

        Public Shared Sub Click(x As Double, y As Double)
            VelmeMex.Architectural.Tests.Abbreviations.Click(x, y)
        End Sub

        ''' <summary>
        ''' Modifier keys go through unchanged, so Shift or Ctrl clicks reach the architectural
        ''' helper.
        ''' </summary>
        Public Shared Sub Click(point As Point, Optional modifierKeys As Keys = Keys.None)
            VelmeMex.Architectural.Tests.Abbreviations.Click(point, modifierKeys)
        End Sub

        Public Shared Sub Click(ParamArray points As Point())
            VelmeMex.Architectural.Tests.Abbreviations.Click(points)
        End Sub

        Public Shared Function TestActionDraw(point As Point) As VelmeMex.Architectural.Tools.ActionDrawResult
            Return VelmeMex.Architectural.Tests.Abbreviations.TestActionDraw(point)
        End Function

        Public Shared ReadOnly Property bld As VelmeMex.Architectural.Elements.Building
            Get
                Return VelmeMex.Architectural.Tests.Abbreviations.bld
            End Get
        End Property

        Public Shared ReadOnly Property LastElement As VelmeMex.Architectural.Elements.Element
            Get
                Return VelmeMex.Architectural.Tests.Abbreviations.LastElement
            End Get
        End Property

        Public Shared Sub ClickBuildingModelRibbonTab()
            VelmeMex.Architectural.Tests.Abbreviations.ClickBuildingModelRibbonTab()
        End Sub

        Public Shared Function ClickArrowTool() As VelmeMex.Architectural.Tools.ArrowTool
            Return VelmeMex.Architectural.Tests.Abbreviations.ClickArrowTool()
        End Function

        ''' <summary>
        ''' One click at each {x, y} pair, in order.
        ''' </summary>
        Public Shared Sub Click(ParamArray coordinates As Double()())
            VelmeMex.Architectural.Tests.Abbreviations.Click(coordinates)
        End Sub

        ''' <summary>
        ''' The offset and connect flags are passed as given, both on by default.
        ''' </summary>
        Public Shared Sub ClickBoxPoints(x As Double, y As Double, width As Double, height As Double,
                                         Optional offset As Boolean = True, Optional connect As Boolean = True)
            VelmeMex.Architectural.Tests.Abbreviations.ClickBoxPoints(x, y, width, height, offset, connect)
        End Sub

        ''' <summary>
        ''' Fails unless the two values differ by less than delta (a thousandth unless told).
        ''' </summary>
        Public Shared Sub AssertDoublesAreEqual(expected As Double, actual As Double, Optional delta As Double = 0.001)
            VelmeMex.Tests.Util.AssertDoublesAreEqual(expected, actual, delta)
        End Sub
#End Region
    End Class
End Namespace
