Imports VelmeMex.DataTypes

Partial Public Class Hatches

    ''' <summary>
    ''' The library's hatch patterns: the list that Save writes, the same one as a.
    ''' </summary>
    Public ReadOnly Property Hatches As TList(Of HatchPattern)
        Get
            Return _Hatches
        End Get
    End Property

End Class
