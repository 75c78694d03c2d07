' Clips the pipe paths of an underfloor heating plate model to one or more selected areas, and
' collects three results: the clipped paths, the path ends that lie on the merged outline, and the
' model junctions inside that outline. The constructor merges the areas into one outline and then
' runs CropPolylines once, so every result is ready as soon as the object exists and is read
' through the read-only properties. Clipping uses each area on its own, while entry points and
' junctions are tested against the merged outline.
Imports System.Drawing
Imports VelmeMex.DataStructures
Imports VelmeMex.TSystem.ComponentModel
Namespace Products
    Public Class UFHPlateCropped


#Region " -> Fields "

    ' -- Datos de modelado

  Private _Model As UFHPlateModel
        Private _Areas As List(Of Geometry.Polyline)
        ''' <summary>
        ''' Union of all areas from Geometry.Polyline.Merge; it is used only for the entry-point and
        ''' junction tests, never for clipping.
        ''' </summary>
        Private _CropPolyline As Geometry.Polyline

        ''' <summary>
        ''' Holds one clipped polyline per area and model path, empty ones included, so 2 areas and
        ''' 3 model paths give 6 items.
        ''' </summary>
        Private _Paths As New ExtendedList(Of Geometry.Polyline)
        Private _EntryPoints As New ExtendedList(Of Geometry.Point)
        Private _Junctions As New ExtendedList(Of Geometry.Point)
    Private _GrafosCoreData As Object

#End Region

#Region " -> Ctors & Disposer "

        Public Sub New(Model As UFHPlateModel, Areas As List(Of Geometry.Polyline))
            Me._Model = Model
            Me._Areas = Areas

            ' Must be assigned before CropPolylines runs, because that method reads it for entry
            ' points and junctions.
            Me._CropPolyline = Geometry.Polyline.Merge(Areas)

            Me.CropPolylines()

    End Sub


#End Region

#Region " -> Properties "

    Public ReadOnly Property OriginalModel As UFHPlateModel
            Get
                Return Me._Model
            End Get
        End Property

    Public ReadOnly Property CropPolyline As Geometry.Polyline
            Get
                Return Me._CropPolyline
            End Get
        End Property

        ''' <summary>
        ''' Returns the field itself rather than a copy, so a caller's changes alter this object's
        ''' results.
        ''' </summary>
        Public ReadOnly Property Paths As ExtendedList(Of Geometry.Polyline)
            Get
                Return Me._Paths
            End Get
        End Property

    Public ReadOnly Property EntryPoints As ExtendedList(Of Geometry.Point)
            Get
                Return Me._EntryPoints
            End Get
        End Property

        Public ReadOnly Property Junctions As ExtendedList(Of Geometry.Point)
            Get
                Return Me._Junctions
            End Get
    End Property

#End Region

#Region " -> Funciones de Cropeo "

        ''' <summary>
        ''' Obtiene los codos, intersecciones y EntryPoints dentro de la zona seleccionada para crear las callejuelas y corta camino.
        ''' </summary>
        Private Sub CropPolylines()
            ' Clearing first makes a repeated call rebuild the results instead of appending to
            ' them.
            Me._Paths.Clear()
            Me._EntryPoints.Clear()
            Me._Junctions.Clear()

            ' Each model path has its ends tested once, whatever number of areas keep some of it.
            Dim firstEndTested As New System.Collections.Generic.HashSet(Of Object)
            Dim lastEndTested As New System.Collections.Generic.HashSet(Of Object)

            For Each cropArea In Me._Areas

                For Each path In Me.OriginalModel.Paths
                    ' The vertexes of this straight-segment version, built with argument 10, are
                    ' what get clipped; entry points are also taken from its first and last
                    ' vertex, not from the clipped copy.
                    Dim srect As Geometry.Polyline = path.ToStraightSegmentPolyline(10)
                    Dim cleanP As New Geometry.Polyline 'New polyline with trimmed vertexes
                    'Para cada vertice del poliline
                    For j As Integer = 0 To srect.Vertexes.Count - 1
                        Dim v1 As Geometry.Vertex = srect.Vertexes.Item(j)
                        Dim sign As Integer = 1
                        ' Each vertex looks toward the next one, except the last, which has no
                        ' next and so looks back to the previous one.
                        If j = srect.Vertexes.Count - 1 Then sign = -1
                        Dim closestVertex As Geometry.Vertex = Nothing
                        ' A vertex inside the area, or within 0.0001 of its border, is kept
                        ' unchanged.
                        If cropArea.Includes(v1) OrElse cropArea.IsPointOnPolyline(v1, 0.0001) Then
                            closestVertex = New Geometry.Vertex(v1)
                            cleanP.VertexesEditable.Add(closestVertex)
                        Else
                            'Else check intersection "segment + cropPolyline"
                            If srect.Vertexes.Count > 1 Then
                                ' The segment back to the previous vertex is checked too, so a path
                                ' leaving the area part way along still ends on its border.
                                If sign = 1 AndAlso j > 0 Then
                                    Dim prevPoints As List(Of Geometry.Point) = cropArea.IntersectionPoints(New Geometry.Line(New Geometry.Vertex(srect.Vertexes.Item(j - 1)), New Geometry.Vertex(v1), ""))
                                    If prevPoints.Count > 0 Then cleanP.VertexesEditable.Add(New Geometry.Vertex(DirectCast(v1, Geometry.Point).GetClosest(prevPoints), 0.0))
                                End If
                                'definimos una linea imaginaria entre el vertice y el adyacente 
                                Dim v2 As Geometry.Vertex = srect.Vertexes.Item(j + sign)
                                Dim sline As New Geometry.Line(New Geometry.Vertex(v1), New Geometry.Vertex(v2), "")
                                'intersection between linea caminera y area es:
                                Dim puntosInterm As List(Of Geometry.Point) = cropArea.IntersectionPoints(sline)
                                'se crea un vertice con esas coordenadas
                                If puntosInterm.Count > 0 Then
                                    ' With A outside, B inside and C outside, A yields the border
                                    ' point on A-B, B is kept, and C yields the border point on
                                    ' C-B, so the result runs from border to border. An outside
                                    ' vertex whose segments to both neighbours cross the border
                                    ' adds two points. When one segment crosses several times,
                                    ' only the crossing closest to the outside vertex is used.
                                    closestVertex = New Geometry.Vertex(DirectCast(v1, Geometry.Point).GetClosest(puntosInterm), 0.0)
                                    cleanP.VertexesEditable.Add(closestVertex)
                                End If
                            End If
                        End If
                    Next
                    ' Added even when empty, so Paths keeps one entry per area and model path, in
                    ' area order and then model order.
                    Me._Paths.Add(cleanP)

                    ' The first end is tested only when this area kept at least one vertex, and
                    ' the last end only when it kept two or more. HashSet.Add returns False for a
                    ' path already tested, so an end found in an earlier area is not tested again.
                    If cleanP.VertexesEditable.Count > 0 AndAlso firstEndTested.Add(path) Then
                        If Me._CropPolyline.IsPointOnPolyline(srect.VertexesEditable.FirstItem, 0.0001) Then Me._EntryPoints.Add(New Geometry.Point(srect.VertexesEditable.FirstItem))
                    End If
                    If cleanP.VertexesEditable.Count > 1 AndAlso lastEndTested.Add(path) Then
                        If Me._CropPolyline.IsPointOnPolyline(srect.VertexesEditable.LastItem, 0.0001) Then Me._EntryPoints.Add(New Geometry.Point(srect.VertexesEditable.LastItem))
                    End If

                Next

                For Each Junction In Me.OriginalModel.Junctions
                    ' This runs once per area against the merged outline, so a junction inside it
                    ' is added only the first time.
                    If Me._CropPolyline.Includes(Junction) AndAlso Not Me._Junctions.Contains(Junction) Then Me._Junctions.Add(Junction)
                Next

            Next

        End Sub


        Function GetModel2DFigures(Document As VelmeMex.Drawings.Document, _
                                   penColor As Color, fillColor As Color, _
                                   partsToDraw As List(Of Geometry.Polyline), _
                                   Optional borderColor As Color = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)


            Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            If borderColor = Nothing Then borderColor = fillColor
            Return Figures

        End Function

#End Region

    End Class
End Namespace
