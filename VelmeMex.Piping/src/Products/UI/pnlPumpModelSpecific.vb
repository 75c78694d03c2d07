' Shows the speed curves of the current pump model as a chart in a VectorDraw control. Setting
' CurrentModel or calling UpdateUnits runs Update. Update clears the drawing, builds a chart when
' the model is a PumpModel, draws it through the Drawings.Document that wraps the control, then
' zooms to fit and repaints. The model table is only stored and plays no part in drawing.
Imports VelmeMex.Products.UI

Namespace Products.UI

    ''' <summary>
    ''' The pump model panel: the speed curves of the active pump model, drawn as a chart.
    ''' </summary>
    Public Class pnlPumpModelSpecific
        Inherits UserControl
        Implements IModelSpecificPanel

        Private _Units As Units
        Private ReadOnly _Language As String
        Private _Table As VelmeMex.Products.ModelTable
        Private _Model As VelmeMex.Products.Model
        Private ReadOnly vd As New VectorDraw.Professional.Control.VectorDrawBaseControl With {.Dock = DockStyle.Fill}
        Private ReadOnly _doc As Drawings.Document

        Public Sub New(units As Units, language As String)
            _Units = units
            _Language = language
            Controls.Add(vd)
            Applications.WindowsForms.VdInit.SetGlobalProperties(vd)
            ' The document wraps the control only after the control has been added and set up.
            ' Charts draw through it into the control's active document, which Update clears and
            ' zooms.
            _doc = New Drawings.Document(vd)
        End Sub

        Public ReadOnly Property Title As String Implements IModelSpecificPanel.Title
            Get
                Return "Pump"
            End Get
        End Property

        Public ReadOnly Property Icon As String Implements IModelSpecificPanel.Icon
            Get
                Return "pump"
            End Get
        End Property

        Public ReadOnly Property HasNavigator As Boolean Implements IModelSpecificPanel.HasNavigator
            Get
                Return False
            End Get
        End Property

        Public Property CurrentModelTable(Optional locked As Boolean = False) As VelmeMex.Products.ModelTable Implements IModelSpecificPanel.CurrentModelTable
            Get
                Return _Table
            End Get
            Set(value As VelmeMex.Products.ModelTable)
                ' Setting the table does not redraw, because the chart depends only on the model.
                _Table = value
            End Set
        End Property

        Public Property CurrentModel(Optional locked As Boolean = False) As VelmeMex.Products.Model Implements IModelSpecificPanel.CurrentModel
            Get
                Return _Model
            End Get
            Set(value As VelmeMex.Products.Model)
                _Model = value
                ' Update runs on every set, including Nothing or a model that is not a pump. In
                ' those cases the drawing is left empty.
                Update()
            End Set
        End Property

        Public Shadows Sub Update() Implements IModelSpecificPanel.Update
            ' TryCast gives Nothing for any other model type, so no chart is built and only the
            ' cleared view is shown.
            Dim pump = TryCast(_Model, PumpModel)
            ' Erasing first keeps the previous model's curves from staying under the new ones.
            vd.ActiveDocument.Model.Entities.EraseAll()
            ' The model's curves are in m³/h and mWS, drawn as they are.
            Dim pumpCurveChart As Drawings.Charts.Chart = If(pump Is Nothing, Nothing, Sketches.Pumps.GetPumpCurvesChart(pump, Applications.SimpleLocalization.L("Flow", "Παροχή") & " (G) m³/h", Applications.SimpleLocalization.L("Head", "Μανομετρικό") & " (Δp) mWS"))
            If pumpCurveChart IsNot Nothing Then pumpCurveChart.Draw(_doc, Nothing)
            vd.ActiveDocument.ZoomExtents()
            vd.ActiveDocument.Redraw(True)
        End Sub

        Public Sub UpdateUnits(units As Units) Implements IModelSpecificPanel.UpdateUnits
            ' The curves are drawn in the model's own units, so new units only cause a redraw.
            _Units = units
            Update()
        End Sub

    End Class

End Namespace
