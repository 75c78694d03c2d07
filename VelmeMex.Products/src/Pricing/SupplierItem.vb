Namespace Pricing
    ''' <summary>
    ''' What one supplier asks for one catalogue item: its code, price, currency, web page and
    ''' delivery time. A supplier item is found by the pair model guid / supplier guid.
    ''' </summary>
    Public Class SupplierItem
        Implements DataTypes.ISerializable

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The currency is a unit code of Units.Currency (1001 is the euro).
        ''' </summary>
        Public Sub New(supplier As Supplier, item As Item, code As String, Optional price As Double = 0, Optional currency As Integer = Units.Currency.Euro, Optional url As String = "", Optional deliveryDays As Integer = 0)
            Me.Supplier = supplier
            Me.Item = item
            Me.Code = code
            Me.Price = price
            Me.Currency = currency
            Me.URL = url
            Me.DeliveryDays = deliveryDays
        End Sub

        'Data
        Private _guid As Guid = Guid.NewGuid
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        Private _Supplier As New DataTypes.ObjectReference
        Public Property Supplier As Supplier
            Get
                Return CType(_Supplier.Obj, Supplier)
            End Get
            Set(value As Supplier)
                _Supplier.Obj = value
            End Set
        End Property

        Private _Item As New DataTypes.ObjectReference
        Public Property Item As Item
            Get
                Return CType(_Item.Obj, Item)
            End Get
            Set(value As Item)
                _Item.Obj = value
            End Set
        End Property

        Private _Code As New DataTypes.TString("")
        Public Property Code As String
            Get
                Return _Code.Value
            End Get
            Set(value As String)
                _Code.Value = value
            End Set
        End Property

        Private _Price As New DataTypes.TDouble(0.0)
        Public Property Price As Double
            Get
                Return _Price.Value
            End Get
            Set(value As Double)
                _Price.Value = value
            End Set
        End Property

        Private _Currency As New DataTypes.TInteger(Units.Currency.Euro)
        Public Property Currency As Integer
            Get
                Return _Currency.Value
            End Get
            Set(value As Integer)
                _Currency.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The sign shown beside a price: € for the euro, Δρχ. for drachmas, else the unit's
        ''' description.
        ''' </summary>
        Public ReadOnly Property CurrencySymbol As String
            Get
                Select Case Currency
                    Case Units.Currency.Euro
                        Return "€"
                    Case Units.Currency.Drachmas
                        Return "Δρχ."
                    Case Else
                        Return Units.UnitConverter.GetUnitDescription(Currency)
                End Select
            End Get
        End Property

        Private _URL As New DataTypes.TString("")
        Public Property URL As String
            Get
                Return _URL.Value
            End Get
            Set(value As String)
                _URL.Value = value
            End Set
        End Property

        Private _DeliveryDays As New DataTypes.TInteger(0)
        Public Property DeliveryDays As Integer
            Get
                Return _DeliveryDays.Value
            End Get
            Set(value As Integer)
                _DeliveryDays.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Two supplier items are the same when they price the same model at the same supplier,
        ''' whatever their own guids; Nothing is never the same.
        ''' </summary>
        Public Function IsSame(other As SupplierItem) As Boolean
            If other Is Nothing OrElse other.Item Is Nothing OrElse other.Supplier Is Nothing Then Return False
            If Me.Item Is Nothing OrElse Me.Supplier Is Nothing Then Return False
            Return Me.Item.ModelGUID.ToLowerInvariant = other.Item.ModelGUID.ToLowerInvariant AndAlso Me.Supplier.IsSame(other.Supplier)
        End Function

        ''' <summary>
        ''' Lists show a supplier item by its supplier's name.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Supplier Is Nothing Then Return Code
            Return Supplier.Name
        End Function
    End Class
End Namespace
