' Helpers for the hatch patterns of a VectorDraw document. They list the patterns, find one by
' name, and give a rectangle, polyline or circle a hatch fill. ApplyHatch takes a pattern index,
' such as the one GetHatchIndex returns, and reads the pattern from the figure's own document.
' SetHatch takes the pattern object itself and also sets colours. Every setter replaces the
' figure's hatch properties with a new object and uses the same fill mode.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace vdUtil
Public Class Hatches
    ''' <summary>
    ''' The returned array is separate from the document's collection, though it holds the same
    ''' pattern objects.
    ''' </summary>
    Public Shared Function GetHatches(ByVal Document As vdDocument) As vdHatchPattern()
        Dim hatches As New List(Of vdHatchPattern)
        For i = 0 To Document.HatchPatterns.Count - 1
            hatches.Add(Document.HatchPatterns(i))
        Next
        Return hatches.ToArray
    End Function
    ''' <summary>
    ''' Names match regardless of case. When none matches, the result is 0, the first pattern's
    ''' index, so a miss cannot be told apart from a match on the first pattern.
    ''' </summary>
    Public Shared Function GetHatchIndex(ByVal Document As vdDocument, ByVal sHatchName As String) As Integer
        For i As Integer = 0 To Document.HatchPatterns.Count - 1
            If Document.HatchPatterns(i).Name.ToLowerInvariant = sHatchName.ToLowerInvariant Then
                Return i
            End If
        Next
        Return 0
    End Function
    Public Shared Sub SetHatch(Rect As vdRect, HatchPattern As VectorDraw.Professional.vdPrimaries.vdHatchPattern, HatchScale As Single, FillColor As Integer, BackColor As Integer)
        Rect.HatchProperties = New vdHatchProperties
        Rect.HatchProperties.FillMode = CType(12, VectorDraw.Professional.Constants.VdConstFill)
        Rect.HatchProperties.HatchPattern = HatchPattern
        Rect.HatchProperties.HatchScale = HatchScale
        Rect.HatchProperties.FillColor = Colors.GetVDColor(FillColor)
        Rect.HatchProperties.FillBkColor = Colors.GetVDColor(BackColor)
    End Sub
    Public Shared Sub ApplyHatch(ByVal pline As vdPolyline, ByVal Hatch As Integer, ByVal HatchScale As Single)

        ' A negative index leaves the figure as it is. The pattern is read from the figure's
        ' document, so the figure must be registered in one.
        If (Hatch > -1 And pline.IsDocumentRegister) Then
            pline.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties()
            pline.HatchProperties.FillMode = CType(12, VectorDraw.Professional.Constants.VdConstFill)
            pline.HatchProperties.HatchPattern = pline.Document.HatchPatterns(Hatch)
            pline.HatchProperties.HatchScale = HatchScale
        End If

    End Sub
    Public Shared Sub ApplyHatch(ByVal circle As vdCircle, ByVal Hatch As Integer, ByVal HatchScale As Single)
        If (Hatch > -1 And circle.IsDocumentRegister) Then
            circle.HatchProperties = New vdHatchProperties
            circle.HatchProperties.FillMode = CType(12, VectorDraw.Professional.Constants.VdConstFill)
            circle.HatchProperties.HatchPattern = circle.Document.HatchPatterns(Hatch)
            circle.HatchProperties.HatchScale = HatchScale
        End If

    End Sub
    Public Shared Sub ApplyHatch(ByVal rect As vdRect, ByVal Hatch As Integer, ByVal HatchScale As Single)
        ' Here the rectangle only needs a document, whereas the other overloads check
        ' IsDocumentRegister.
        If (Hatch > -1 And rect.Document IsNot Nothing) Then
            rect.HatchProperties = New vdHatchProperties
            rect.HatchProperties.FillMode = CType(12, VectorDraw.Professional.Constants.VdConstFill)
            rect.HatchProperties.HatchPattern = rect.Document.HatchPatterns(Hatch)
            rect.HatchProperties.HatchScale = HatchScale
        End If

    End Sub
End Class
End Namespace
