' Defines a burner catalogue model that stores its ratings and specifications as Double and
' Integer properties. These cover the gas range (Qmin/Qmax), the oil range (OILmin/OILmax), the
' outer dimensions and weight, and the motor's electrical ratings. Each public property reads and
' writes the Value of a private typed field, so the fields hold the state and the properties only
' pass it through. A burner can be created detached or placed at a 1-based position in a
' BurnerTable. ElectricalSupply puts the phase, voltage and frequency values together into one
' display string.
Imports VelmeMex.DataTypes
Imports VelmeMex.Products

Namespace Products
Public Class BurnerModel
    Inherits Model

#Region "Fields"

    Private _Qmax As New TDoubleU(0, 1901, "Qmax", "N1")
    Private _Qmin As New TDoubleU(0, 1901, "Qmin", "N1")
    Private _OILmax As New TDoubleU(0, 3501, "", "N1")
    Private _OILmin As New TDoubleU(0, 3501, "", "N1")

    Private _Height As New TDoubleU(0, 2001, "H", "N1")
    Private _Length As New TDoubleU(0, 2001, "L", "N1")
    Private _Depth As New TDoubleU(0, 2001, "D", "N1")
    Private _KG As New TDoubleU(0, 1101, "Wt", "N2")

    Private _POWER As New TDoubleU(0, 4201, "P", "N0")
    ''' <summary>
    ''' Of these fields, only voltage, frequency and phases are built with a non-zero first argument
    ''' (230, 50 and 1); every other field gets 0.
    ''' </summary>
    Private _VOLTAGE As New TDoubleU(230D, 4001, "U", "N0")
    Private _FREQUENCY As New TDouble(50D, "f", "N0")
    Private _PHASES As New TInteger(1, "", "N0")


#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' SortNo counts from 1, so SortNo 1 inserts this model at index 0 of the table's Models. With
    ''' no table given, the model is created without being placed in any table.
    ''' </summary>
    Public Sub New(SortNo As Integer, Name As String, Optional ByVal table As BurnerTable = Nothing)
        MyBase.New(Name)
        If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
    End Sub

#End Region

#Region "Properties"

    Public Property BurnerTable As BurnerTable
        Get
            ' DirectCast throws if the base Table holds a table of some other type. A Nothing
            ' Table comes back as Nothing.
            Return DirectCast(Table, BurnerTable)
        End Get
        Set(value As BurnerTable)
            Table = value
        End Set
    End Property

    Public Property Qmax As Double
        Get
            Return _Qmax.Value
        End Get
        Set(value As Double)
            _Qmax.Value = value
        End Set
    End Property

    Public Property Qmin As Double
        Get
            Return _Qmin.Value
        End Get
        Set(value As Double)
            _Qmin.Value = value
        End Set
    End Property

    Public Property OILmax As Double
        Get
            Return _OILmax.Value
        End Get
        Set(value As Double)
            _OILmax.Value = value
        End Set
    End Property

    Public Property OILmin As Double
        Get
            Return _OILmin.Value
        End Get
        Set(value As Double)
            _OILmin.Value = value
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

    Public Property Length As Double
        Get
            Return _Length.Value
        End Get
        Set(value As Double)
            _Length.Value = value
        End Set
    End Property

    Public Property Depth As Double
        Get
            Return _Depth.Value
        End Get
        Set(value As Double)
            _Depth.Value = value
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

    Public Property POWER As Double
        Get
            Return _POWER.Value
        End Get
        Set(value As Double)
            _POWER.Value = value
        End Set
    End Property

    Public Property VOLTAGE As Double
        Get
            Return _VOLTAGE.Value
        End Get
        Set(value As Double)
            _VOLTAGE.Value = value
        End Set
    End Property

    Public Property FREQUENCY As Double
        Get
            Return _FREQUENCY.Value
        End Get
        Set(value As Double)
            _FREQUENCY.Value = value
        End Set
    End Property

    Public Property PHASES As Integer
        Get
            Return _PHASES.Value
        End Get
        Set(value As Integer)
            _PHASES.Value = value
        End Set
    End Property

    Public ReadOnly Property ElectricalSupply As String
        Get
            ' Phases are printed without a format, while voltage and frequency are rounded with
            ' "N0" and culture grouping. For example, PHASES=3, VOLTAGE=400 and FREQUENCY=50 give
            ' "3~400V50Hz".
            Return PHASES.ToString & "~" & VOLTAGE.ToString("N0") & "V" & FREQUENCY.ToString("N0") & "Hz"
        End Get
    End Property

#End Region

End Class
End Namespace
