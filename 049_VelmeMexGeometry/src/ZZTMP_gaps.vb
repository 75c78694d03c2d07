' TEMPORARY shims for gaps in 032/060/017, deleted before the report
Namespace Global.VelmeMex.TSystem.ComponentModel.Attributes
    Public Class ShortNameAttribute
        Inherits System.Attribute
        Public Sub New(s As String)
        End Sub
    End Class
End Namespace
Namespace Global.VelmeMex.TSystem.Collections
    Public Module TmpExt
        <System.Runtime.CompilerServices.Extension>
        Public Function CrossProductWith(Of T)(a As IEnumerable(Of T), b As IEnumerable(Of T)) As IEnumerable(Of List(Of T))
            Return a.SelectMany(Function(x) b.Select(Function(y) New List(Of T) From {x, y}))
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function Intersects(Of T)(a As IEnumerable(Of T), v As T) As Boolean
            Return a.Contains(v)
        End Function
    End Module
End Namespace
Namespace Global.VelmeMex.TSystem
    Public Module TmpExt2
        <System.Runtime.CompilerServices.Extension>
        Public Function Round(a As Double, d As Integer) As Double
            Return System.Math.Round(a, d)
        End Function
    End Module
End Namespace
