Imports VelmeMex.DataTypes

Namespace Products
    Partial Public Class AirDiffuserModel

        ''' <summary>
        ''' Effective (free) area of the diffuser face, in m², as the catalogue gives it.
        ''' </summary>
        Private ReadOnly _Aeff As New TDoubleU(0, 2101, "Aeff", "N4")

        ''' <summary>Returns or sets the effective area of the diffuser face (m²)</summary>
        Public Property Aeff() As Double
            Get
                Return _Aeff.Value
            End Get
            Set(ByVal _Value As Double)
                _Aeff.Value = _Value
            End Set
        End Property

    End Class
End Namespace
