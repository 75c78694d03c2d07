' Holds one iso-acoustic curve: a polyline, its sound level and a type code, plus a guid for
' serialization. The level and type live in TInteger tags behind integer properties. The air
' diffuser chart uses CurvePLine as a dictionary key and Db_Value to build each curve's label.
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry

Namespace Products

    ''' <summary>
    ''' Κλάση καμπύλης επιλογής στάθμης ήχου ανεμιστήρων διαχυτήρων.
    ''' </summary>
    Public Class IsoAcousticCurve
        Implements ISerializable

        ''' <summary>
        ''' Each instance gets a fresh guid on creation. The setter lets loaded data replace it with
        ''' a stored identifier.
        ''' </summary>
        Protected _guid As Guid = Guid.NewGuid

        ''' <summary>
        ''' Μοναδικό αναγνωριστικό.
        ''' </summary>
        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set
                _guid = Value
            End Set
        End Property

        ''' <summary>
        ''' Τύπος καμπύλης ήχου.
        ''' </summary>
        Public Property Type As Integer
            Get
                Return _Type.Value
            End Get
            Set
                _Type.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Καμπύλη Ήχου.
        ''' </summary>
        Public Property CurvePLine As New Polyline()

        ''' <summary>
        ''' Επίπεδο ήχου σε db.
        ''' </summary>
        Public Property Db_Value As Integer
            Get
                Return _db_Value.Value
            End Get
            Set
                _db_Value.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Both tags default to 0 with step 1 and Decimal.MinValue to Decimal.MaxValue bounds. They
        ''' carry "Type" and "db_Value" as their names.
        ''' </summary>
        Private _Type As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "Type", "", True, "", SchemaInfo.PropType.[Integer], "")
        Private _db_Value As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "db_Value", "", True, "", SchemaInfo.PropType.[Integer], "")
    End Class

End Namespace
