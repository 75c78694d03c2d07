' Shows a pump model's performance curves in a VectorDraw control and marks two of the pump's
' operating points on that chart. The constructor localizes the dialog and stores the pump. The
' Load handler then installs a trimmed drawing toolbar and calls UpdateDrawings, which sets up the
' control on its first run, clears the model and draws the chart. Toolbar clicks go to toolClick,
' which passes each button's action to the shared tool handler and supplies a suggested file name
' for save-as.
Imports Geometry = VelmeMex.Geometry
Imports Math = VelmeMex.Math
Imports DataTypes = VelmeMex.DataTypes
Imports Drawings = VelmeMex.Drawings
Imports Charts = VelmeMex.Drawings.Charts
Imports Sketches = VelmeMex.Piping.Products.Sketches
Imports XControls = VelmeMex.WindowsForms
Imports Applications = VelmeMex.Applications
Imports WinApplications = VelmeMex.Applications.WindowsForms
Namespace UI
Public Class frmPumpOperationPoint

    Private _Pump As Elements.Pump
    Dim _doc As Drawings.Document

    Private WithEvents _xControls As XControls.XControlList

    Dim _RenderMode As Drawings.ViewTypes3D = Drawings.ViewTypes3D.RenderShade3D2

    ''' <summary>
    ''' Shared by every instance of the form, so the arrow bitmap is turned into a cursor handle
    ''' only on the first UpdateDrawings that finds this field empty.
    ''' </summary>
    Private Shared _ArrowCursor As System.Windows.Forms.Cursor

    Public Sub New(ByVal Pump As Elements.Pump)
        INITIALIZECOMPONENT()
        ' Strings and control texts come from this key path, so the title and axis labels below
        ' depend on it.
        _xControls = New XControls.XControlList(Me, "Heating\frmPumpOperationPoint", False)
        _xControls.Localize(Applications.Application.Current.Language)
        XControls.Fonts.SetFont(Me, True)
        Me.Text = _xControls.GetString("Title")
        Me.Icon = Imaging.Utils.GetIcon("Common\pump_red.png", -1)
        _Pump = Pump
        ' With Cancel hidden, OK is the only visible button that closes the dialog.
        Cancel_Button.Visible = False
        WinApplications.VdInit.SetGlobalProperties(vd)
    End Sub

    Private Sub SetIcons()

    End Sub

    Private Sub UpdateDrawings()


        ' Without a model there are no curves to chart, and without an active document there is
        ' nothing to draw into. The document wrapper is built once and reused on later calls.
        If _Pump.Model Is Nothing Then Exit Sub
        If vd.ActiveDocument Is Nothing Then Exit Sub
        If _doc Is Nothing Then _doc = New Drawings.Document(vd)

        REM VDCONTROL

        Static first As Boolean = False
        ' A Static local in an instance method keeps its value per form instance, so this setup
        ' (white background, no grips, no UCS axis, arrow cursor) runs once per dialog.
        If first = False Then
            vd.BringToFront()
            vd.ActiveDocument.EnableAutoGripOn = False
            vd.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
            vd.ActiveDocument.ShowUCSAxis = False
            If _ArrowCursor Is Nothing Then
                Using bmp As System.Drawing.Bitmap = Global.VelmeMex.Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap
                    _ArrowCursor = New System.Windows.Forms.Cursor(bmp.GetHicon)
                End Using
            End If
            vd.SetCustomMousePointer(_ArrowCursor)
            first = True
        End If
        ' Clears whatever a previous call drew, so redrawing never stacks a second chart on the
        ' first.
        vd.ActiveDocument.Document.Model.Entities.EraseAll()

        ' Each title joins a localized label, a symbol and the unit text of the project's own
        ' units, so the axes follow the project's unit choice.
        Dim XAxisTitle As String = _xControls.GetString("GraphPumpCurves_Flow") & " (G) " & Units.UnitConverter.GetUnitDescription(_Pump.Project.Units.Unit_WaterFlowRate, True)
        Dim YAxisTitle As String = _xControls.GetString("GraphPumpCurves_HeadPressure") & " (Δp) " & Units.UnitConverter.GetUnitDescription(_Pump.Project.Units.Unit_WaterPressureDrop, True)
        Dim pumpCurveChart As Drawings.Charts.Chart = Products.Sketches.Pumps.GetPumpCurvesChart(_Pump.Model, XAxisTitle, YAxisTitle, False, False, 1, 1)

        Dim D1, D2 As Charts.PointWithAxisProjection
        ' Each marker is a square at a (flow, head) pair with dashed projections to both axes: D1
        ' at (Gmin, HPmin) and D2 at (G1, HP1).
        D1 = New Charts.PointWithAxisProjection(pumpCurveChart, New Geometry.Point(_Pump.Gmin, _Pump.HPmin, 0, -1, -1), 0.5, False, "", Nothing,
                                                Charts.PointWithAxisProjection.PointShapes.Square, Drawings.Constants.LineTypes.DiscontinueLine, 0,
                                                Charts.Element.FillPatterns.Solid, Nothing)
        pumpCurveChart.Elements.Add(D1)
        D2 = New Charts.PointWithAxisProjection(pumpCurveChart, New Geometry.Point(_Pump.G1, _Pump.HP1, 0, -1, -1), 0.5, False, "", Nothing,
                                                Charts.PointWithAxisProjection.PointShapes.Square, Drawings.Constants.LineTypes.DiscontinueLine, 0,
                                                Charts.Element.FillPatterns.Solid, Nothing)
        pumpCurveChart.Elements.Add(D2)

        If Not pumpCurveChart Is Nothing Then pumpCurveChart.Draw(_doc, Nothing)

        vd.BringToFront()
        ' Fits the view to the new chart before repainting.
        vd.ActiveDocument.ZoomExtents()
        vd.ActiveDocument.Redraw(True)

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub frmSelectPipeAccessories_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim tb As ToolStrip = WinApplications.ToolsHandler.GetVDrawToolStrip(vd.ActiveDocument, AddressOf toolClick)
        ' The item right after VDOsnap is found by index while VDOsnap is still in the strip.
        ' Hiding only changes visibility, so later lookups by name still work.
        tb.Items(tb.Items.IndexOf(tb.Items("VDOsnap")) + 1).Visible = False
        tb.Items("labelCoord").Visible = False
        tb.Items("VDOrtho").Visible = False
        tb.Items("VDOsnap").Visible = False

        Panel1.Controls.Add(tb)
        ' The toolbar is added first, then the chart is drawn for the pump.
        Me.UpdateDrawings()
    End Sub

    Private Sub btnHelp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As ToolStripButton = CType(sender, ToolStripButton)
    End Sub
    Private Sub toolClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Only ToolStripButton senders are acted on; any other sender is ignored.
        If sender.GetType Is GetType(ToolStripButton) = True Then
            Dim btn As ToolStripButton = CType(sender, ToolStripButton)
            Dim doc As VectorDraw.Professional.vdObjects.vdDocument = CType(btn.Tag, VectorDraw.Professional.vdObjects.vdDocument)
            If btn.Name.ToLowerInvariant = "vdsaveas" Then
                ' Builds a save-as name, e.g. project "Plant A" and pump "P1" give "Plant A - Pump
                ' P1", before characters not allowed in file names are removed.
                Dim fName As String = CType(_Pump.Project, Projects.Project).Name & " - Pump " & _Pump.Name
                fName = VelmeMex.FileSystem.RemoveBadCharactersFromFileName(fName)
                WinApplications.ToolsHandler.VDrawToolAction(btn.Name, doc, fName)
            Else
                ' Every other button passes its checked state to the shared action handler.
                WinApplications.ToolsHandler.VDrawToolAction(btn.Name, doc, btn.Checked)
            End If
        End If
    End Sub
End Class
End Namespace
