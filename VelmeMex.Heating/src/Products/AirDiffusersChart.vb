' Builds the air diffuser selection chart. Each iso-acoustic curve becomes a polyline labelled
' with its dB level, and each diffuser model becomes a polyline from its first two chart points.
' All of them are drawn on logarithmic axes of air flow against pressure drop, captioned in the
' user's units. The constructor stores the table and units and then calls Initialize, which builds
' the polyline dictionary, legend, box, axes and chart elements in that order.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.TSystem
Imports Units

Namespace Products

    ''' <summary> Κλάση γραφήματος επιλογής διαχυτήρων αέρα.
    ''' </summary>
    Public Class AirDiffusersChart
        Inherits VelmeMex.Drawings.Charts.Chart

        Public Sub New(table As AirDiffuserTable, units As Units)
            _units = units
            Me.table = table
            ' Initialize reads both table and _units, so they must be assigned before this call.
            Initialize()
        End Sub

        Private Property Box As Box
            Get
                Return _box
            End Get
            Set
                _box = Value
            End Set
        End Property

        Private Property Polylines As Dictionary(Of Polyline, String)
            Get
                Return _polylines
            End Get
            Set
                _polylines = Value
            End Set
        End Property

        Private Sub Initialize()
            ' The dictionary is keyed by each curve's polyline, with a label built from its level;
            ' for example, Db_Value 35 gives "35db". ToDictionary throws if two curves yield equal
            ' keys.
            Polylines = table.Graph.IsoAcousticCurves.ToDictionary(Function(key) key.CurvePLine,
                                                                   Function(value) $"{value.Db_Value}db")
            For Each item As Model In table.Models
                ' CType throws InvalidCastException if the table holds a model that is not an
                ' AirDiffuserModel.
                Dim mdl = CType(item, AirDiffuserModel)

                ' Only the first two chart points are kept, so each model is drawn as a single
                ' straight segment. A model with fewer points gets only those it has.
                Const GRAPH_ELEMENTS = 2
                Dim l As New VelmeMex.Geometry.Polyline(
                      mdl.GetChartPoints.Take(GRAPH_ELEMENTS).ToList, False)

                ' Dictionary.Add throws ArgumentException if this polyline is already a key.
                ' Repeated model names are allowed, because names are only values.
                Polylines.Add(l, $"{item.Name}")
            Next

            _Legend = New VelmeMex.Drawings.Charts.Legend(Me, 2.0, -1.0, False, VelmeMex.Drawings.Charts.Legend.Placements.InsideTopRight)
            Dim strVerAx As String = $"Παροχή αέρα (Q) σε {Units.UnitConverter.GetUnitDescription(_units.Unit_AirFlowRate, True)}"
            Dim strHorAx As String = $"Πτώση πίεσης (Δpt) σε {Units.UnitConverter.GetUnitDescription(_units.Unit_AirPressureDrop, True)}"

            ' The box is the union of the bounding boxes of every polyline, both curves and
            ' models.
            Box = New Geometry.Box(Polylines.Keys.Select(Function(p) p.BoundingBox))
            ' Axis ranges come from the graph's Qmin/Qmax and Dpmin/Dpmax. Flow tick labels are
            ' formatted "N0" (no decimals) and pressure tick labels "N1" (one decimal).
            _Axes = New VelmeMex.Drawings.Charts.LogAxes(table.Graph.Width, table.Graph.Height, strVerAx, table.Graph.Qmin, table.Graph.Qmax, 10, "N0",
                                                       strHorAx, table.Graph.Dpmin, table.Graph.Dpmax, 10, "N1",
                                                       Nothing, 0.0F, 2.5, 5.0, 3.0, True)

            ' Curves and models are added alike, all with the same dash-dot-dot line type and no
            ' fill pattern, each passing its stored label.
            For Each pl In Polylines
                Elements.Add(New VelmeMex.Drawings.Charts.Polyline(Me, pl.Key, False, pl.Value, Nothing, LineTypes.DASHDOTDOT0, 0.0, VelmeMex.Drawings.Charts.Element.FillPatterns.None, Nothing, 255))
            Next

        End Sub

#Region "Field_elemEntS"

        Private _box As Box

        Private _polylines As Dictionary(Of Polyline, String)

        Private table As AirDiffuserTable
        Private _units As Units

#End Region 'Field_elemEntS

    End Class

End Namespace
