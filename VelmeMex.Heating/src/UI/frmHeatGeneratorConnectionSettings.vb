Imports VelmeMex.Applications
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Piping.Elements
Imports PipesOrientation = VelmeMex.Piping.Tools.PipeTool.DoublePipesOrientation

Namespace UI
''' <summary>
''' Dialog shown when a double pipe starts from a heat generator whose ports face down: the
''' elevation the pipes drop to, their distance from the wall and from each other, and the
''' direction along the wall they leave in. GetPipePoints gives the start of the route from it.
''' </summary>
Public Class frmHeatGeneratorConnectionSettings

#Region "Parameters"
    Public Class Parameters
        Public Enum PipesDirections
            Right = 0
            Left = 1
        End Enum

        ''' <summary>
        ''' Elevation of the pipes after they leave the generator, in m.
        ''' </summary>
        Public Property EndElevation As Double
        ''' <summary>
        ''' Distance of the pipes from the wall behind the generator, in m.
        ''' </summary>
        Public Property WallDistance As Double
        ''' <summary>
        ''' Distance between the supply and the return pipe, in m.
        ''' </summary>
        Public Property PipesDistance As Double
        Public Property PipesDirection As PipesDirections = PipesDirections.Right
        Public Property PipesOrientation As PipesOrientation = PipesOrientation.Horizontal
    End Class
#End Region

#Region "Fields"
    Private ReadOnly _Tool As Tools.DoublePipeTool
    Private ReadOnly _Generator As HeatGenerator

    ''' <summary>
    ''' Length of the preview leg along the wall that closes GetPipePoints, in m.
    ''' </summary>
    Private Const DirectionPreviewLength As Double = 0.5
#End Region

    ''' <summary>
    ''' The dialog starts from the tool's current elevation and distances.
    ''' </summary>
    Public Sub New(tool As Tools.DoublePipeTool, generator As HeatGenerator)
        InitializeComponent()
        _Tool = tool
        _Generator = generator
        Localize()

        ComboPipesDirection.Items.AddRange({Parameters.PipesDirections.Right, Parameters.PipesDirections.Left})
        ComboPipesOrientation.Items.AddRange({PipesOrientation.Horizontal, PipesOrientation.Vertical})
        For Each n In {NumericEndElevation, NumericWallDistance, NumericPipesDistance}
            n.DecimalPlaces = 3
            n.Increment = 0.01D
            n.Minimum = -100
            n.Maximum = 100
        Next
        NumericEndElevation.Value = CDec(tool.CurrentElevation(False))
        NumericWallDistance.Value = CDec(tool.WallDistance(False))
        NumericPipesDistance.Value = CDec(tool.PipesDistance(False))
        ComboPipesDirection.SelectedIndex = 0
        ComboPipesOrientation.SelectedIndex = 0
    End Sub

    Private Sub Localize()
        Dim L = Function(en As String, gr As String) SimpleLocalization.L(en, gr)
        Me.Text = L("Heat generator connection", "Σύνδεση παραγωγού θερμότητας")
        LabelEndElevation.Text = L("Pipes elevation [m]", "Υψόμετρο σωλήνων [m]")
        LabelWallDistance.Text = L("Distance from wall [m]", "Απόσταση από τοίχο [m]")
        LabelPipesDistance.Text = L("Distance between pipes [m]", "Απόσταση σωλήνων [m]")
        LabelPipesDirection.Text = L("Direction along the wall", "Κατεύθυνση κατά μήκος του τοίχου")
        LabelPipesOrientation.Text = L("Pipes arrangement", "Διάταξη σωλήνων")
        ButtonOK.Text = "OK"
        ButtonCancel.Text = L("Cancel", "Άκυρο")
    End Sub

    ''' <summary>
    ''' The values as set in the dialog, a new object on each read.
    ''' </summary>
    Public ReadOnly Property SelectedParameters As Parameters
        Get
            Return New Parameters With {
                .EndElevation = CDbl(NumericEndElevation.Value),
                .WallDistance = CDbl(NumericWallDistance.Value),
                .PipesDistance = CDbl(NumericPipesDistance.Value),
                .PipesDirection = If(ComboPipesDirection.SelectedItem Is Nothing, Parameters.PipesDirections.Right, CType(ComboPipesDirection.SelectedItem, Parameters.PipesDirections)),
                .PipesOrientation = If(ComboPipesOrientation.SelectedItem Is Nothing, PipesOrientation.Horizontal, CType(ComboPipesOrientation.SelectedItem, PipesOrientation))
            }
        End Get
    End Property

    ''' <summary>
    ''' The centre line of the double pipe from the generator: the point between its two ports,
    ''' the same point dropped to the chosen elevation, the point moved out from the wall by the
    ''' wall distance, and two points along the wall in the chosen direction that show that
    ''' direction (a caller continuing the route drops these two).
    ''' </summary>
    Public Function GetPipePoints() As List(Of Architectural.Elements.aPoint)
        Dim p = SelectedParameters
        Dim supply As New ConnectionPoint(_Generator.ConnectionPortOutlet, _Generator)
        Dim [return] As New ConnectionPoint(_Generator.ConnectionPortInlet, _Generator)
        Dim middle As New Geometry.Point((supply.X + [return].X) / 2, (supply.Y + [return].Y) / 2, (supply.Z + [return].Z) / 2)
        Dim start As New ConnectionPoint(middle, _Generator, supply, [return], supply.ElementType)

        Dim angleRad = _Generator.Angle * System.Math.PI / 180
        Dim outward = angleRad + System.Math.PI / 2
        Dim along = If(p.PipesDirection = Parameters.PipesDirections.Left, angleRad + System.Math.PI, angleRad)

        Dim down As New Geometry.Point(middle.X, middle.Y, p.EndElevation)
        Dim outPoint = WithZ(down.Polar(outward, p.WallDistance), p.EndElevation)
        Dim preview1 = WithZ(outPoint.Polar(along, DirectionPreviewLength / 2), p.EndElevation)
        Dim preview2 = WithZ(outPoint.Polar(along, DirectionPreviewLength), p.EndElevation)

        Return New List(Of Architectural.Elements.aPoint) From {
            start,
            New ConnectionPoint(down, _Generator),
            New ConnectionPoint(outPoint),
            New ConnectionPoint(preview1),
            New ConnectionPoint(preview2)
        }
    End Function

    Private Shared Function WithZ(point As Geometry.Point, z As Double) As Geometry.Point
        point.Z = z
        Return point
    End Function

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DialogResult = DialogResult.OK
        Hide()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = DialogResult.Cancel
        Hide()
    End Sub

End Class
End Namespace
