Imports System.Drawing
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants

''' <summary>
''' Holds the outcome of grouping polylines; DrawOn places the input and combined polylines side by
''' side in a drawing.
''' </summary>
Public Class GroupAndGetConcaveResult
  ''' <summary>
  ''' The polylines sent as input
  ''' </summary>
  Public InputPolylines As Polyline()

  ''' <summary>
  ''' After fixing (if requested), the output fixed polylines is returned here 
  ''' </summary>
  Public FixedPolylines As Polyline()

  ''' <summary>
  ''' Reconstructed polylines from the segments removed
  ''' </summary>
  Public Groups As Polyline()()

  ''' <summary>
  ''' After grouping the polylines with the same layer and properties, they are combined to make the fewest possible number of polylines. 
  ''' This is the reason why on some conditions is better to call this Function To get the groups and the combine them Using the t a c CombinePolylines Function To Get a Single and cleaner Object
  ''' </summary>
  Public CombinedPolylines As Polyline()

  ''' <summary>
  ''' When a group is closed, then the vertices for each closed group are returned here
  ''' </summary>
  Public GroupPoints As Point()()

  Private document As VectorDraw.Professional.vdObjects.vdDocument

  Public Sub DrawOn(document As VectorDraw.Professional.vdObjects.vdDocument)
    ' Stored first because Draw and AddTitle add their items through this field.
    Me.document = document
    document.Model.Entities.AddItems(InputPolylines.Select(Function(p) p.ToVdPolyline(document, Color.LightGray, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.LeaveAsIs, Nothing, False, "", Nothing)).ToArray())
    Draw(InputPolylines, 0, Color.Yellow)
    ' Bounds come from the input only; results are shifted right by its width plus 1, e.g. width
    ' 10 gives 11.
    Dim box As New Box(InputPolylines)
    ' Each title sits 1 unit above the top middle of its group.
    AddTitle(box.TopMiddle.PolarUp(1), "Input polylines")
    Draw(CombinedPolylines, box.Width + 1, Color.Magenta)
    AddTitle(box.TopMiddle.PolarUp(1).PolarRight(box.Width + 1), "Result polylines")

  End Sub

  Private Sub AddTitle(point As Point, title As String)
    ' Text height is 0.5; left justification starts the text at the given point.
    Dim item As New vdText(Me.document, title, point.TogPoint, 0.5)
    item.HorJustify = VdConstHorJust.VdTextHorLeft
    Me.document.Model.Entities.AddItem(item)
  End Sub

  Private Sub Draw(polylines As IEnumerable(Of Polyline), displacement As Double, color As Color)
    ' Displacing from Point.Zero to (displacement, 0) moves along X only.
    document.Model.Entities.AddItems(polylines.Select(Function(p) p.Displaced(Point.Zero, New Point(displacement, 0, 0, -1, -1)).ToVdPolyline(Me.document, color, VdConstLineWeight.LW_0, Polyline.ClosedFlagArgument.LeaveAsIs, color, False, "", Nothing)).ToArray())
  End Sub

  Private Sub Draw(points As IEnumerable(Of Point), displacement As Double, color As Color)
    ' Each point is marked by a circle of radius 0.01.
    document.Model.Entities.AddItems(points.Select(Function(p) New Circle(p.PolarRight(displacement), 0.01).ToVdCircle(Me.document, color, VdConstLineWeight.LW_0, color)).ToArray())
  End Sub
End Class
