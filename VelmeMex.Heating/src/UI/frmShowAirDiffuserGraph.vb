' Shows one performance curve of an air diffuser's model in a window built in code, with a
' VectorDraw control filling the whole form. The constructor only stores the diffuser and curve
' type. Drawing waits for OnLoad, so the title the caller sets after construction is already in
' Me.Text, which becomes the chart's title. DrawCurve clears the drawing, chooses the axis labels,
' gets the chart from ModelDrawings and fits the view to it.
Imports VectorDraw.Professional.Control
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products

Namespace UI
    ''' <summary>
    ''' Shows one curve of an air diffuser's model (pressure drop, velocity, noise level or throw
    ''' against the air flow rate) as the model panel draws it, in a window of its own. The caller
    ''' sets the window's title.
    ''' </summary>
    Public Class frmShowAirDiffuserGraph
        Inherits Form

        Private ReadOnly _diffuser As AirDiffuser
        Private ReadOnly _curveType As DiffuserCurveType
        Private ReadOnly _vd As New VectorDrawBaseControl()

        Public Sub New(diffuser As AirDiffuser, curveType As DiffuserCurveType)
            _diffuser = diffuser
            _curveType = curveType

            Me.StartPosition = FormStartPosition.CenterParent
            Me.Size = New Size(900, 600)
            Me.ShowInTaskbar = False
            Me.MinimizeBox = False
            _vd.Dock = DockStyle.Fill
            Me.Controls.Add(_vd)
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            ' Runs once, when the window first loads.
            DrawCurve()
        End Sub

        ''' <summary>
        ''' Draws the curve of the diffuser's model; a diffuser without a model leaves the window
        ''' blank.
        ''' </summary>
        Private Sub DrawCurve()
            ' Without an active document nothing is drawn.
            If _vd.ActiveDocument Is Nothing Then Exit Sub
            ' Cleared before the model check, so a diffuser with no model leaves an empty drawing.
            _vd.ActiveDocument.Model.Entities.EraseAll()
            Dim model As AirDiffuserModel = _diffuser?.Model
            If model Is Nothing Then Exit Sub

            ' Linear models plot flow per running length (q), while all other models plot total
            ' flow (Q).
            Dim xText As String = If(model.IsLinearModel,
                                     SimpleLocalization.L("Air flow per running diffuser length", "Παροχή αέρα ανά τρέχον m στομίου") & " (q)",
                                     SimpleLocalization.L("Air flow rate", "Παροχή αέρα") & " (Q)")
            Dim yText As String
            ' Case Else labels pressure drop, and it also covers any curve type not named above.
            Select Case _curveType
                Case DiffuserCurveType.Velocity
                    yText = SimpleLocalization.L("Exit Air velocity", "Ταχύτητα αέρα εξόδου") & " (V)"
                Case DiffuserCurveType.NoiseLevel
                    yText = SimpleLocalization.L("Noise level", "Στάθμη θορύβου") & " (Lwa)"
                Case DiffuserCurveType.Throw_V1
                    yText = SimpleLocalization.L("Throw for final velocity", "Βεληνεκές για τελική ταχύτητα") & " V=0.2 m/s (Τ,02)"
                Case DiffuserCurveType.Throw_V2
                    yText = SimpleLocalization.L("Throw for final velocity", "Βεληνεκές για τελική ταχύτητα") & " V=0.3 m/s (Τ,03)"
                Case DiffuserCurveType.Throw_V3
                    yText = SimpleLocalization.L("Throw for final velocity", "Βεληνεκές για τελική ταχύτητα") & " V=0.5 m/s (Τ,05)"
                Case Else
                    yText = SimpleLocalization.L("Pressure drop", "Πτώση πίεσης") & " (Δpt)"
            End Select

            Dim chart As Chart = ModelDrawings.GetAirDiffuserCurvesChart(_curveType, model, xText, yText, Me.Text)
            ' A Nothing chart still reaches the zoom and redraw below, which leaves the drawing
            ' blank.
            If chart IsNot Nothing Then chart.Draw(New Document(_vd))
            _vd.ActiveDocument.ZoomExtents()
            _vd.ActiveDocument.Redraw(True)
        End Sub

    End Class
End Namespace
