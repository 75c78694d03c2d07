' Describes an expansion tank catalogue model with one pipe connection (Port1), a water volume, a
' diameter, a height and a weight. The numeric values are held in private typed fields that the
' public Double properties read and write. The connection is a ModelConnection object, which
' ExpansionTankTable exposes column by column through "Port1" paths. Tanks are created detached or
' inserted at a 1-based position in an ExpansionTankTable.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products

Namespace Products
Public Class ExpansionTankModel
    Inherits Model

#Region "Fields"
    ''' <summary>
    ''' The tank's single connection starts with no side. ExpansionTankTable lists it under the name
    ''' "Port1", so renaming this property would break that table's connection and column lists.
    ''' </summary>
    Private _Port1 As New ModelConnection(ModelConnection.Sides.None, 0, 0, 0, 5)
    Private _WATER_LT As New TDoubleU(0, 3401, "V", "N1")

    Private _Diameter As New TDoubleU(0, 2001, "D", "N1")
    Private _Height As New TDoubleU(0, 2001, "H", "N1")

    Private _KG As New TDoubleU(0, 1101, "Wt", "N2")

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(SortNo As Integer, Name As String, Optional ByVal table As ExpansionTankTable = Nothing)
        MyBase.New(Name)
        ' SortNo counts from 1, so SortNo 1 puts the tank at index 0 of the table's Models.
        If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
    End Sub

#End Region

#Region "Properties"


    Public Property ExpansionTankTable As ExpansionTankTable
        Get
            Return DirectCast(Table, ExpansionTankTable)
        End Get
        Set(value As ExpansionTankTable)
            Table = value
        End Set
    End Property

    Public Property Port1 As ModelConnection
        Get
            Return _Port1
        End Get
        Set(value As ModelConnection)
            ' The setter replaces the whole connection object, so earlier references to the old
            ' Port1 no longer follow this model.
            _Port1 = value
        End Set
    End Property

    Public Property WATER_LT As Double
        Get
            Return _WATER_LT.Value
        End Get
        Set(value As Double)
            _WATER_LT.Value = value
        End Set
    End Property

    Public Property Diameter As Double
        Get
            Return _Diameter.Value
        End Get
        Set(value As Double)
            _Diameter.Value = value
        End Set
    End Property

    Public Property Height As Double
        Get
            Return _Height.Value
        End Get
        Set(value As Double)
            _Height.Value = value
        End Set
    End Property

    Public Property KG As Double
        Get
            Return _KG.Value
        End Get
        Set(value As Double)
            _KG.Value = value
        End Set
    End Property

#End Region

End Class
End Namespace
