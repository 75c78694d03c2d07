' Loads VectorDraw drawings into a framed control, explodes each polyface into 3D faces, and
' flattens those faces into vertex coordinates, line indices and colors that GeometryFile saves as
' an .ogl file. The control's active document is the shared state: Convert opens a file into it
' first, and the helpers then read the model from it. The single face list built from that
' document fixes the vertex order for all three arrays, which keeps coordinates, indices and
' colors aligned.
Imports System.Globalization
Imports System.IO
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures

''' <summary> 
''' Reads drawing files and exports them as OpenGL geometry files.
''' </summary>
Public Class OpenGLConverter
    ''' <summary>
    ''' Every Open replaces the active document, so the helpers only ever see the most recently
    ''' opened drawing.
    ''' </summary>
    Private vd As vdControls.vdFramedControl

    Sub New(vd As vdControls.vdFramedControl)
        Me.vd = vd
    End Sub


    ''' <summary>
    ''' Matches *.vds files directly in the folder, not in subfolders, and converts them one after
    ''' another in the same control; the returned string is always empty.
    ''' </summary>
    Public Function ConvertAll(directory As String) As String
        Dim dirInfo = New DirectoryInfo(directory)
        Dim fileInfos = dirInfo.GetFiles("*.vds")

        For Each fi In fileInfos
            Convert(fi.FullName)
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Export the given file to OpenGL.
    ''' </summary>
    ''' <param name="file"></param>
    ''' <returns></returns>
    Public Function Convert(file As String) As String
        ' Has to come before GetFaces, because that method reads whichever document is currently
        ' active.
        vd.BaseControl.ActiveDocument.Open(file)

        ' This list's order sets the vertex order in every output array, so vertex n of the whole
        ' export is the same vertex in all three.
        Dim faces As List(Of vd3DFace) = GetFaces()

        'Retrieve the coordinates
        Dim faceCoords = GetPointCoords(faces)

        'Retrieve the indices
        Dim indices = GetIndices(faces)

        'Retrieve the colors
        Dim colorValues = GetColorValues(faces)

        'Write to file
        Dim path = IO.Path.ChangeExtension(Text.RegularExpressions.Regex.Replace(file, "vectordrawings", "geometry", Text.RegularExpressions.RegexOptions.IgnoreCase), ".ogl")
        ' The folder name is matched in any case and the rest keeps its case, so
        ' C:\Data\VectorDrawings\a.vds becomes C:\Data\geometry\a.ogl.
        Dim geometry = New GeometryFile(faceCoords.ToArray(), indices.ToArray(), colorValues.ToArray())
        geometry.Save(path)

        Return ""
    End Function

    'Convert each polyface into 3D faces
    Private Function GetFaces() As List(Of vd3DFace)
        Dim faces = New List(Of vd3DFace)

        For Each figure In vd.BaseControl.ActiveDocument.Model.Entities
            If TypeOf figure Is vdPolyface Then
                Dim polyFace = CType(figure, vdPolyface)
                ' Only polyfaces are exploded; other entity types in the model are ignored, and
                ' any exploded piece that is not a 3D face is dropped.
                Dim explodedPolyface = polyFace.Explode()
                For Each face In explodedPolyface
                    If TypeOf face Is vd3DFace Then
                        Dim face3D = CType(face, vd3DFace)
                        faces.Add(face3D)
                    End If
                Next
            End If
        Next
        Return faces
    End Function

    Private Function GetPointCoords(faces As List(Of vd3DFace)) As List(Of Double)
        Dim faceCoords = New List(Of Double)
        For Each face In faces
            ' Each vertex adds three doubles, so vertex n occupies FaceCoords positions 3n to
            ' 3n+2.
            For Each point As gPoint In face.VertexList
                faceCoords.Add(point.x)
                faceCoords.Add(point.y)
                faceCoords.Add(point.z)
            Next
        Next
        Return faceCoords
    End Function

    Private Function GetIndices(faces As List(Of vd3DFace)) As List(Of Integer)
        Dim indices = New List(Of Integer)
        Dim indexOffset = 0
        ' The offset steps by four per face, so these indices line up with FaceCoords only when
        ' each face has four vertices. Example: the second face (offset 4) gives 4,5,5,6,6,7,7,4,
        ' which are the four edges of a closed outline as line pairs.
        For i = 0 To faces.Count - 1
            'Box
            'Note: each index appears twice because lines require two points to draw
            indices.AddRange({
                             0 + indexOffset, 1 + indexOffset,
                             1 + indexOffset, 2 + indexOffset,
                             2 + indexOffset, 3 + indexOffset,
                             3 + indexOffset, 0 + indexOffset
                             })
            indexOffset += 4
        Next
        Return indices
    End Function

    Private Function GetColorValues(faces As List(Of vd3DFace)) As List(Of Double)
        Dim colorValues = New List(Of Double)
        For Each face In faces
            ' Adds one white triple per vertex, so Colors always ends up the same length as
            ' FaceCoords.
            For Each color As gPoint In face.VertexList
                colorValues.AddRange({
                                     1.0, 1.0, 1.0 'White: [r,g,b]
                                     })
            Next
        Next
        Return colorValues
    End Function

    Private Sub ButtonFaces_Click(sender As Object, e As EventArgs)
        Dim indexCounters = New List(Of Integer)
        Dim faces = New List(Of vd3DFace)

        For Each figure In vd.BaseControl.ActiveDocument.Model.Entities
            If TypeOf figure Is vdPolyface Then
                Dim polyFace = CType(figure, vdPolyface)
                Dim explodedPolyface = polyFace.Explode()
                For Each face In explodedPolyface
                    If TypeOf face Is vd3DFace Then
                        Dim face3D = CType(face, vd3DFace)
                        Dim list As gPoints = face3D.VertexList
                        faces.Add(face3D)
                        ' Keeps each distinct vertex count seen among the exploded faces.
                        If Not indexCounters.Contains(list.Count) Then
                            indexCounters.Add(list.Count)
                        End If

                        Dim vertexText = GetVertexes(face3D)
                    End If
                Next
            End If
        Next

        Dim faceText = ""
        Dim indexText = ""
        Dim colorText = ""
        Dim indexOffset = 0
        For i = 0 To faces.Count - 1
            ' Builds the same face, index and color data as Convert, but as comma-terminated text
            ' rows with one row per face.
            Dim vertexText = GetVertexes(faces(i))
            faceText += vertexText & vbCrLf

            'Box
            'Note: each index appears twice because lines require two points to draw
            Dim indexTextRow = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},", New Object() {
                             0 + indexOffset, 1 + indexOffset,
                             1 + indexOffset, 2 + indexOffset,
                             2 + indexOffset, 3 + indexOffset,
                             3 + indexOffset, 0 + indexOffset
                             })
            indexText += indexTextRow & vbCrLf
            indexOffset += 4
            ' Four white triples per row, matching the four-vertex assumption in the index row
            ' above.
            colorText += "1,1,1, 1,1,1, 1,1,1, 1,1,1," & vbCrLf
        Next

        Dim counting = 1
    End Sub

    Private Function GetVertexes(face As vd3DFace) As String
        Dim text = ""
        For Each point As gPoint In face.VertexList
            ' Invariant culture keeps the period as the decimal separator, so commas only separate
            ' values, e.g. 1.5,2,0, rather than 1,5,2,0,.
            text += String.Format("{0},{1},{2},", {
                                   point.x.ToString(CultureInfo.InvariantCulture),
                                   point.y.ToString(CultureInfo.InvariantCulture),
                                   point.z.ToString(CultureInfo.InvariantCulture)})
        Next
        Return text
    End Function

End Class
