' Shows a PV string's monthly energy output as a chart and a read-only grid. The constructor
' builds the chart and the grid rows only when the item is a PVStringFloorPlan. The Load handler
' then draws that prepared chart into the VectorDraw control and sets up its view.
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Charts
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace UI
Public Class frmPVOutput

    Private item As Object
    Private chart As PVOutputChart

    Public Sub New(item As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.item = item

        If TypeOf item Is PVStringFloorPlan Then
            Dim s As PVStringFloorPlan = item
            chart = PVOutputChart.ForPvString(s)
            ' Each month number key becomes its month name in the current culture, giving
            ' anonymous rows whose Month and Output properties are the column keys that the
            ' InitializeLayout handler looks up.
            Dim data = s.GetOutputPerMonth().Select(Function(kvp) New With {.Month = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(kvp.Key), .Output = kvp.Value}).ToList()
            GridOutput.DataSource = data
        End If
    End Sub

    Private Sub frmPVEfficiencyDetails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The chart draws through a Document wrapper around the control's active document.
        Dim cd As Document = New Document(vdChart.ActiveDocument)
        chart.Draw(cd, Nothing)

        With vdChart.ActiveDocument

            .PenCapsSquare = True
            .EnableAutoGripOn = False
            .ActiveLayOut.BkColorEx = System.Drawing.Color.White
            .ShowUCSAxis = False
            ' Zooming runs after drawing, so the extents include the chart.
            .ZoomExtents()
            .ZoomScale(1.1)
            .Redraw(True)
        End With

        vdChart.SetCustomMousePointer(Cursors.Arrow)

    End Sub

    Private Sub GridOutput_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridOutput.InitializeLayout
        With e.Layout.Bands(0)
            With .Columns("Month")
                .Header.Caption = SimpleLocalization.L("Month", "Μήνας")
                .CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            End With

            With .Columns("Output")
                .Header.Caption = SimpleLocalization.L("Energy [kWh]", "Ενέργεια [kWh]")
                .CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                ' N0 shows whole kWh with group separators, so 1234.6 appears as 1,235 in an
                ' English culture.
                .Format = "N0"
            End With
        End With
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Close()
    End Sub
End Class
End Namespace
