Imports VectorDraw.Professional.vdPrimaries

Partial Public Class frmShowGraph

    ''' <summary>
    ''' While the cursor moves over the drawing, the node nearest to it (within three circle
    ''' radii) is drawn highlighted through the action's render; nothing is added to the drawing.
    ''' </summary>
    Private Sub OnActionDraw(sender As Object, action As Object, isHideMode As Boolean, ByRef cancel As Boolean)
        Dim act = TryCast(action, VectorDraw.Actions.BaseAction)
        If act Is Nothing OrElse act.OrthoPoint Is Nothing OrElse _g Is Nothing OrElse _g.Count = 0 Then Exit Sub
        Dim doc = vd.BaseControl.ActiveDocument
        If doc Is Nothing Then Exit Sub
        Dim cursor = act.OrthoPoint
        Dim nearest = _g.OrderBy(Function(n) (n.x - cursor.x) ^ 2 + (n.y - cursor.y) ^ 2).First()
        Dim radius = If(_OverrideCircleRadius > 0, _OverrideCircleRadius, 0.05)
        If System.Math.Sqrt((nearest.x - cursor.x) ^ 2 + (nearest.y - cursor.y) ^ 2) > 3 * radius Then Exit Sub
        Dim textHeight = If(_OverrideTextHeight > 0, _OverrideTextHeight, radius * 2)
        For Each fig As vdFigure In GetHighlightSketch(nearest, doc, Drawing.Color.Orange, textHeight, radius, radius * 1.5)
            fig.Draw(act.Render)
        Next
    End Sub

End Class
