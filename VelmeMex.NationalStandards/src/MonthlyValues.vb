' Stores twelve monthly numbers, each in its own TDouble field that starts at 0.0 with the format
' text "N2". The default Value property is the single entry point: it maps a month number from 1
' to 12 onto its field through MonthField, which throws for any other number. The named properties
' Jan to Dec and the ParamArray constructor all read and write through that indexer, so every path
' shares the same mapping and range check. The guid property gives each instance its identity for
' ISerializable.
Imports VelmeMex.DataTypes

''' <summary>
''' One value for each month of the year (a monthly fraction or a temperature), bound on the
''' panels as Property.Jan to Property.Dec and read in code by month number (1 to 12).
''' </summary>
Public Class MonthlyValues
    Implements ISerializable

    ''' <summary>
    ''' Each instance gets a new Guid, and the setter lets another identity replace it.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' Every month begins at 0.0, so a month that is never set reads back as zero.
    ''' </summary>
    Private _Jan As New TDouble(0.0, "", "N2")
    Private _Feb As New TDouble(0.0, "", "N2")
    Private _Mar As New TDouble(0.0, "", "N2")
    Private _Apr As New TDouble(0.0, "", "N2")
    Private _May As New TDouble(0.0, "", "N2")
    Private _Jun As New TDouble(0.0, "", "N2")
    Private _Jul As New TDouble(0.0, "", "N2")
    Private _Aug As New TDouble(0.0, "", "N2")
    Private _Sep As New TDouble(0.0, "", "N2")
    Private _Oct As New TDouble(0.0, "", "N2")
    Private _Nov As New TDouble(0.0, "", "N2")
    Private _Dec As New TDouble(0.0, "", "N2")

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The twelve values, January first.
    ''' </summary>
    Public Sub New(ByVal ParamArray values As Double())
        Me.New()
        ' The upper bound Min(11, Length - 1) ignores values past the twelfth and leaves missing
        ' months at 0.0. Three values fill January to March, and an empty call runs the loop zero
        ' times.
        For i As Integer = 0 To System.Math.Min(11, values.Length - 1)
            ' The array starts at 0 while months start at 1, so values(0) goes to month 1.
            Me(i + 1) = values(i)
        Next
    End Sub

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    ''' <summary>
    ''' The value of a month, 1 for January to 12 for December.
    ''' </summary>
    Default Public Property Value(ByVal month As Integer) As Double
        Get
            ' An out-of-range month throws inside MonthField before any value is read or written.
            Return MonthField(month).Value
        End Get
        Set(value As Double)
            MonthField(month).Value = value
        End Set
    End Property

    Private Function MonthField(ByVal month As Integer) As TDouble
        Select Case month
            Case 1 : Return _Jan
            Case 2 : Return _Feb
            Case 3 : Return _Mar
            Case 4 : Return _Apr
            Case 5 : Return _May
            Case 6 : Return _Jun
            Case 7 : Return _Jul
            Case 8 : Return _Aug
            Case 9 : Return _Sep
            Case 10 : Return _Oct
            Case 11 : Return _Nov
            Case 12 : Return _Dec
            ' Month 0 or 13 lands here, and the exception carries the bad month as its actual
            ' value.
            Case Else : Throw New ArgumentOutOfRangeException(NameOf(month), month, "A month is 1 to 12.")
        End Select
    End Function

    ''' <summary>
    ''' Each named property goes through the indexer rather than its field, so Jan is Me(1), which
    ''' MonthField resolves to _Jan.
    ''' </summary>
    Public Property Jan As Double
        Get
            Return Me(1)
        End Get
        Set(value As Double)
            Me(1) = value
        End Set
    End Property
    Public Property Feb As Double
        Get
            Return Me(2)
        End Get
        Set(value As Double)
            Me(2) = value
        End Set
    End Property
    Public Property Mar As Double
        Get
            Return Me(3)
        End Get
        Set(value As Double)
            Me(3) = value
        End Set
    End Property
    Public Property Apr As Double
        Get
            Return Me(4)
        End Get
        Set(value As Double)
            Me(4) = value
        End Set
    End Property
    Public Property May As Double
        Get
            Return Me(5)
        End Get
        Set(value As Double)
            Me(5) = value
        End Set
    End Property
    Public Property Jun As Double
        Get
            Return Me(6)
        End Get
        Set(value As Double)
            Me(6) = value
        End Set
    End Property
    Public Property Jul As Double
        Get
            Return Me(7)
        End Get
        Set(value As Double)
            Me(7) = value
        End Set
    End Property
    Public Property Aug As Double
        Get
            Return Me(8)
        End Get
        Set(value As Double)
            Me(8) = value
        End Set
    End Property
    Public Property Sep As Double
        Get
            Return Me(9)
        End Get
        Set(value As Double)
            Me(9) = value
        End Set
    End Property
    Public Property Oct As Double
        Get
            Return Me(10)
        End Get
        Set(value As Double)
            Me(10) = value
        End Set
    End Property
    Public Property Nov As Double
        Get
            Return Me(11)
        End Get
        Set(value As Double)
            Me(11) = value
        End Set
    End Property
    Public Property Dec As Double
        Get
            Return Me(12)
        End Get
        Set(value As Double)
            Me(12) = value
        End Set
    End Property

End Class
