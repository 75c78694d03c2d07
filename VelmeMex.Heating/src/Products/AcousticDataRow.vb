' Holds one pair of acoustic values, Q and Dpt, each kept in a TDoubleU wrapper that the
' constructor fills and that plain Double properties read and write.
Imports VelmeMex.DataTypes

Namespace Products
Public Class AcousticDataRow
    ''' <summary>
    ''' Both wrappers start at 0 until the constructor overwrites them.
    ''' </summary>
    Private _Q As New TDoubleU(0, eWhichProperty.ACAcousticDataQ, , "N2", , , 1, "Q")
    Private _Dpt As New TDoubleU(0, eWhichProperty.ACAcousticDataDpt, , "N2", , , 1, "Dpt")

    Public Sub New(Q As Double, Dpt As Double)
        _Q.Value = Q
        _Dpt.Value = Dpt
    End Sub
    Public Property Q As Double
        Get
            Return _Q.Value
        End Get
        Set(value As Double)
            _Q.Value = value
        End Set
    End Property

    Public Property Dpt As Double
        Get
            Return _Dpt.Value
        End Get
        Set(value As Double)
            _Dpt.Value = value
        End Set
    End Property
End Class
End Namespace
