''' <summary>
''' Contains a geometry for export to OpenGL.
''' </summary>
Public Class GeometryFile
    ''' <summary> All faces in a flat list where each face is given by its coordinates that look like this: [x y z x y z x y z x y z ...], where all indices are
    ''' reduced by one and the array index is the item value in question.  </summary>
    Public FaceCoords As Double()
    ''' <summary> Each entry in this array is an index into FaceCoords </summary>
    Public Indices As Integer()
    ''' <summary> Contains the color values for each vertex as [r g b r g b r g b ...]. All three values go from 0.0 to 1.0. </summary>
    Public Colors As Double()

    ''' <summary>
    ''' The arrays are kept by reference, not copied, so changes the caller makes to them afterwards
    ''' also appear in this geometry.
    ''' </summary>
    Public Sub New(faceCoords As Double(), indices As Integer(), colors As Double())
        Me.FaceCoords = faceCoords
        Me.Indices = indices
        Me.Colors = colors

    End Sub

    ''' <summary>
    ''' Writes the geometry as a JSON object with the three arrays under their field names,
    ''' numbers in invariant culture: {"FaceCoords":[x,y,z,...],"Indices":[...],"Colors":[r,g,b,...]}.
    ''' The folder is created when missing, and an existing file is replaced.
    ''' </summary>
    Public Sub Save(path As String)
        Dim folder = IO.Path.GetDirectoryName(path)
        If Not String.IsNullOrEmpty(folder) Then IO.Directory.CreateDirectory(folder)
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Dim coords = String.Join(",", If(FaceCoords, New Double() {}).Select(Function(d) d.ToString("R", inv)))
        Dim idx = String.Join(",", If(Indices, New Integer() {}).Select(Function(i) i.ToString(inv)))
        Dim cols = String.Join(",", If(Colors, New Double() {}).Select(Function(d) d.ToString("R", inv)))
        IO.File.WriteAllText(path, "{""FaceCoords"":[" & coords & "],""Indices"":[" & idx & "],""Colors"":[" & cols & "]}")
    End Sub

End Class
