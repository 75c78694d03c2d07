' Holds one reading as a symbol, a numeric value and a unit, each kept in the library's wrapper
' types, with a Guid that is new for every instance and can be replaced through its setter.
Imports VelmeMex.DataTypes

Namespace Instruments

    Public Class Measurement
        Implements ISerializable

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Readers create each reading here, with symbol, value and unit built from one sheet row.
        ''' </summary>
        Public Sub New(sSymbol As String, nValue As Double, sUnit As String)
            Symbol = sSymbol
            Value = nValue
            Unit = sUnit
        End Sub

#Region "ISerializable"

        Private _GUID As Guid = System.Guid.NewGuid
        Public Property guid As System.Guid Implements ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(value As System.Guid)
                _GUID = value
            End Set
        End Property

#End Region

#Region "Properties"

        Private _Symbol As New TString
        Public Property Symbol() As String
            Get
                Return _Symbol.Value
            End Get
            Set(value As String)
                _Symbol.Value = value
            End Set
        End Property

        Private _Value As New TDouble
        Public Property Value() As Double
            Get
                Return _Value.Value
            End Get
            Set(value As Double)
                _Value.Value = value
            End Set
        End Property

        Private _Unit As New TString
        Public Property Unit() As String
            Get
                Return _Unit.Value
            End Get
            Set(value As String)
                _Unit.Value = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Three decimals in the current culture: Symbol "R", Value 1.23456 and Unit "Ω" give
        ''' "R=1.235 Ω".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0}={1:N3} {2}", Symbol, Value, Unit)
        End Function

    End Class

End Namespace
