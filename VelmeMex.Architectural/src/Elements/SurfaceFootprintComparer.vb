' Treats two surfaces as equal when they share a contact type and their footprints match in 3D.
' Hashing is left to Equals, since the hash never depends on the surface.
Namespace Elements
    Public Class SurfaceFootprintComparer
        Implements IEqualityComparer(Of Surface)

        Public Overloads Function Equals(x As Surface, y As Surface) As Boolean Implements IEqualityComparer(Of Surface).Equals
            Return x.ContactType = y.ContactType AndAlso x.FootPrint.Equals3d(y.FootPrint)
        End Function

        Public Overloads Function GetHashCode(obj As Surface) As Integer Implements IEqualityComparer(Of Surface).GetHashCode
            Return MyBase.GetHashCode
        End Function
    End Class
End Namespace
