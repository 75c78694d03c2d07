' Moving a pipe fitting is handled here in two matching steps: GetMovePreview draws red figures
' for where things would land, and GetMoveChanges builds the undoable property changes for the
' same move. Both shift points by the displacement described by a line from the start point to the
' end point. The fitting and its connected points move with it, and so does every element from
' GetMoveAffectedElements. Affected fittings move whole. Pipes with a vertical segment move whole,
' and other pipes move only the vertex nearest the start point. The two functions must keep the
' same rules, or the preview will not match the result.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Documents.Tools
Imports VelmeMex.Undo
Imports vdControls

Namespace Tools

  Public Class PipeFittingEditor

    ''' <summary>
    ''' Builds figures only and does not change any element; CurrentPoint is the live cursor
    ''' position, so this can be called on every mouse move.
    ''' </summary>
    Public Shared Function GetMovePreview(
      vd As vdFramedControl,
      ByVal DownPoint As aPoint,
      ByVal CurrentPoint As aPoint,
      Fitting As PipeFitting) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

      Dim Figures As New System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

      Dim l As New Line(DownPoint, CurrentPoint)
      Dim p0 As Point = Fitting.Point.GetDisplaced(l)
      Dim p1s As New List(Of Point)

      For Each v In Fitting.ConnectedPoints2D
        p1s.Add(v.GetDisplaced(l))
      Next

      ' The fitting is drawn from its displaced centre and displaced connection points.
      Figures.AddRange(PipeFitting.GetFigures(vd.BaseControl.ActiveDocument, p0, p1s, Color.Red, Fitting.ConnectionOffset2D))

      Dim Elements As List(Of Element) = Fitting.GetMoveAffectedElements
      For Each e In Elements
        If TypeOf e Is PipeFitting Then
          Dim f As PipeFitting = DirectCast(e, PipeFitting)
          p0 = f.Point.GetDisplaced(l)
          p1s = New List(Of Point)
          For Each v In f.ConnectedPoints2D
            p1s.Add(v.GetDisplaced(l))
          Next
          Figures.AddRange(PipeFitting.GetFigures(vd.BaseControl.ActiveDocument, p0, p1s, Color.Red, f.ConnectionOffset2D))
        ElseIf TypeOf e Is ConnectionPipe Then
          Dim pipe As ConnectionPipe = DirectCast(e, ConnectionPipe)
          Dim p As New Geometry.Polyline(pipe.Polyline)
          If pipe.HasVerticalSegment Then
            p = p.GetDisplaced(l)
            ' Only the first segment of the displaced polyline is drawn, as an elevated figure,
            ' with half of dTotalU passed as its last argument.
            Figures.AddRange(PipeSketcher.GetElevatedLineSegmentFigure(vd.BaseControl.ActiveDocument, pipe.Polyline.GetDisplaced(l).LineSegments(0), pipe.Floor, Color.Red, Color.LightGray, , pipe.dTotalU / 2))
          Else
            '«Λ___ If it is a connection pipe
            Dim Dist As Double = DownPoint.Distance2D(p.Vertexes(0))
            Dim iv As Integer = 0
            ' Finds the vertex nearest DownPoint. The comparison is strict, so on a tie the lower
            ' index wins. With distances 5, 2, 2 the result is iv = 1.
            For i = 1 To p.Vertexes.Count - 1
              If Dist > DownPoint.Distance2D(p.Vertexes(i)) Then
                Dist = DownPoint.Distance2D(p.Vertexes(i))
                iv = i
              End If
            Next
            ' Only that vertex is moved, so the pipe end at the dragged fitting follows while its
            ' other vertexes stay put.
            p.Vertexes(iv) = New Vertex(p.Vertexes(iv).GetDisplaced(l))
            Figures.Add(p.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red))
          End If
        End If
      Next

      Return Figures

    End Function

    ''' <summary>
    ''' Each UndoableChange is given the object, the property name, the new value and then the old
    ''' value.
    ''' </summary>
    Public Shared Function GetMoveChanges(
      FromPoint As aPoint,
      ToPoint As aPoint,
      Fitting As PipeFitting, offset As Double) As System.Collections.Generic.List(Of UndoableChange)

      Dim Changes As New List(Of UndoableChange)
      Dim cPoint As aPoint, l As New Line(FromPoint, ToPoint)
      Dim p0 As Point = Fitting.Point.GetDisplaced(l)

      '«Λ___ Change de fitting point
      Changes.Add(New UndoableChange(Fitting.Point, "X", p0.X, Fitting.Point.X))
      Changes.Add(New UndoableChange(Fitting.Point, "Y", p0.Y, Fitting.Point.Y))

      '«Λ___ Changes the connected points of the fitting
      Dim ConnectedPoints As Point() = Fitting.ConnectedPoints2D
      For Each oPoint In ConnectedPoints
        cPoint = oPoint.GetDisplaced(l)
        Changes.Add(New UndoableChange(oPoint, "X", cPoint.X, oPoint.X))
        Changes.Add(New UndoableChange(oPoint, "Y", cPoint.Y, oPoint.Y))
      Next
      ' ElementModified is set on the last change of the fitting's group. With no connected
      ' points, that is the change for the point's Y.
      Changes(Changes.Count - 1).ElementModified = Fitting

      Dim Elements As List(Of Element) = Fitting.GetMoveAffectedElements
      For Each e In Elements

        '«Λ___ For each affected element
        If TypeOf e Is PipeFitting Then
          Dim f As PipeFitting = DirectCast(e, PipeFitting)
          p0 = f.Point.GetDisplaced(l)
          Changes.Add(New UndoableChange(f.Point, "X", p0.X, f.Point.X))
          Changes.Add(New UndoableChange(f.Point, "Y", p0.Y, f.Point.Y))
          ' For an affected fitting, the mark goes on its point's Y change, before the changes for
          ' its connected points.
          Changes(Changes.Count - 1).ElementModified = f

          ConnectedPoints = f.ConnectedPoints2D
          For Each oPoint In ConnectedPoints
            cPoint = oPoint.GetDisplaced(l)
            Changes.Add(New UndoableChange(oPoint, "X", cPoint.X, oPoint.X))
            Changes.Add(New UndoableChange(oPoint, "Y", cPoint.Y, oPoint.Y))
          Next
        ElseIf TypeOf e Is ConnectionPipe Then
          Dim pipe As ConnectionPipe = DirectCast(e, ConnectionPipe)
          If pipe.HasVerticalSegment Then
            ' A pipe with a vertical segment is shifted whole, except its manifold points.
            pipe.GetAllPolylineVertexesExceptManifoldPoints.ToList.ForEach(
              Sub(v)
                Dim vPoint As Point = v.GetDisplaced(l)
                Changes.Add(New UndoableChange(v, "X", vPoint.X, v.X))
                Changes.Add(New UndoableChange(v, "Y", vPoint.Y, v.Y))
              End Sub)
          Else
            ' Uses the same nearest-vertex rule as the preview, measured from FromPoint, so the
            ' result matches the preview when FromPoint is the down point.
            Dim Dist As Double = FromPoint.Distance2D(pipe.Polyline.Vertexes(0))
            Dim ModifiedVertex As Vertex = pipe.Polyline.Vertexes(0)
            For i = 1 To pipe.Polyline.Vertexes.Count - 1
              If Dist > FromPoint.Distance2D(pipe.Polyline.Vertexes(i)) Then
                Dist = FromPoint.Distance2D(pipe.Polyline.Vertexes(i))
                ModifiedVertex = pipe.Polyline.Vertexes(i)
              End If
            Next
            cPoint = ModifiedVertex.GetDisplaced(l)
            Changes.Add(New UndoableChange(ModifiedVertex, "X", cPoint.X, ModifiedVertex.X))
            Changes.Add(New UndoableChange(ModifiedVertex, "Y", cPoint.Y, ModifiedVertex.Y))
          End If
          If TypeOf pipe.ToElement Is PipeFitting Then
            ' The old and new names are equal, so no name changes. The entry only puts the end
            ' fitting into the change list.
            Changes.Add(New UndoableChange(pipe.ToElement, "Name", pipe.ToElement.Name, pipe.ToElement.Name))
          End If
          If TypeOf pipe.FromElement Is PipeFitting Then
            Changes.Add(New UndoableChange(pipe.FromElement, "Name", pipe.FromElement.Name, pipe.FromElement.Name))
          End If
          ' This mark can land on a Name entry for an end fitting, since those entries come after
          ' the vertex changes.
          Changes(Changes.Count - 1).ElementModified = pipe
        End If
      Next
      Return Changes
    End Function

  End Class


End Namespace
