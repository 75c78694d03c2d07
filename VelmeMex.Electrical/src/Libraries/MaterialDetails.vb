' Holds one rated variant of a Material: its rated value, size, quantity, electrical ratings, a
' dimension symbol and, for each manufacturer, a product number and a datasheet reference. Every
' value lives in a VelmeMex.DataTypes wrapper field and is reached through a plain typed property.
' The Material property must point at the owning Material before ProductNO runs, because ProductNO
' reads the sibling details in Material.MaterialDetails to fill gaps; a datasheet lookup needs it
' too whenever this detail's own datasheet is blank. A missing product number falls back to a
' sibling with a higher RatedValue, and a missing datasheet falls back to the first sibling that
' has one. Initialize rebuilds the DimensionBlock object from its stored GUID string, so it must
' run after that string holds its value and before DimensionBlock is read.
Namespace Libraries
''' <summary>
''' ISerializable is met through the guid property and INeedsInitialization through Initialize.
''' </summary>
Public Class MaterialDetails
    Implements VelmeMex.DataTypes.ISerializable, VelmeMex.DataTypes.INeedsInitialization

#Region "Properties, variables"
    ''' <summary>
    ''' Each new instance gets a fresh Guid here, which the guid setter can later replace.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid

    ''' <summary>
    ''' The bounds passed are Decimal.MinValue and Decimal.MaxValue, and "N1" is the .NET numeric
    ''' format with one decimal place; ProductNO compares this value across sibling details.
    ''' </summary>
    Private _RatedValue As New VelmeMex.DataTypes.TDouble(Nothing, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, , "RATEDVALUE")
    Private _Size As New VelmeMex.DataTypes.TString()
    Private _AtheNo As New VelmeMex.DataTypes.TString()
    ''' <summary>
    ''' Kept in step with _DimensionBlock by the DimensionBlock setter. An empty string means no
    ''' symbol, and Initialize reads this string to rebuild _DimensionBlock.
    ''' </summary>
    Private _DimensionBlockGUID As New VelmeMex.DataTypes.TString() 'The symbol GUID providing dimensions
    ''' <summary>
    ''' Only this object's GUID string is held in a wrapper, so the object itself has to be restored
    ''' by Initialize.
    ''' </summary>
    Private _DimensionBlock As Object = Nothing 'The symbol providing dimensions

    'General data 
    Private _Quantity As New VelmeMex.DataTypes.TInteger(Nothing, "", , , , 1, "", "QUANTITY")
    Private _Frozen As New VelmeMex.DataTypes.TBoolean(False, True)
    ''' <summary>
    ''' Stays Nothing until the owner assigns it. ProductNO dereferences it on every call, and the
    ''' *_AnyProductDataSheet properties dereference it whenever this detail's own datasheet is
    ''' blank, so an unset owner raises NullReferenceException there.
    ''' </summary>
    Private _Material As Object = Nothing 'As Material, a referese to the upper level Material class
    ''' <summary>
    ''' Exposed under the name IsDINRailMounted.
    ''' </summary>
    Private _IsRailMaterial As New VelmeMex.DataTypes.TBoolean(True)       'Is the material rail mounted or not 

    'Electrical
    Private _MotorkW As New VelmeMex.DataTypes.TDoubleU(Nothing, 4301, "P", "N2", 0, Decimal.MaxValue, 1) 'kW power of the motor
    ''' <summary>
    ''' Built the same way as _Ith2 and _Im apart from its label. This class stores the three
    ''' currents separately and never compares or combines them.
    ''' </summary>
    Private _Ith1 As New VelmeMex.DataTypes.TDoubleU(Nothing, 4101, "Ith1", "N2", 0, Decimal.MaxValue, 1)     'Thermal current for standard cable withind installation
    Private _Ith2 As New VelmeMex.DataTypes.TDoubleU(Nothing, 4101, "Ith2", "N2", 0, Decimal.MaxValue, 1)     'Thermal current for cable in air (other)
    Private _Im As New VelmeMex.DataTypes.TDoubleU(Nothing, 4101, "Im", "N2", 0, Decimal.MaxValue, 1)          'Magnitic trip current 
    ''' <summary>
    ''' The two SPD wrappers use one decimal place ("N1"), while the currents above use two ("N2").
    ''' </summary>
    Private _SPD_In As New VelmeMex.DataTypes.TDoubleU(Nothing, 4801, "In (8/20)", "N1", 0, Decimal.MaxValue, 1) 'SPD Surge Nominal current
    Private _SPD_Imax As New VelmeMex.DataTypes.TDoubleU(Nothing, 4801, "Imax (8/20)", "N1", 0, Decimal.MaxValue, 1) 'SPD Surge Maximum current

    'Codes
    Private _ABBProductNo As New VelmeMex.DataTypes.TString()
    ''' <summary>
    ''' Each manufacturer has a product-number field, read by ProductNO, and a datasheet field, read
    ''' by the matching *_AnyProductDataSheet property.
    ''' </summary>
    Private _ABBProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _CHINTProductNo As New VelmeMex.DataTypes.TString()
    Private _CHINTProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _EATONProductNo As New VelmeMex.DataTypes.TString()
    Private _EATONProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _GEWISSProductNo As New VelmeMex.DataTypes.TString()
    Private _GEWISSProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _GEYERProductNo As New VelmeMex.DataTypes.TString()
    Private _GEYERProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _SCHRACKProductNo As New VelmeMex.DataTypes.TString()
    Private _SCHRACKProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _HAGERProductNo As New VelmeMex.DataTypes.TString()
    Private _HAGERProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _SIEMENSProductNo As New VelmeMex.DataTypes.TString()
    Private _SIEMENSProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _LegrandProductNo As New VelmeMex.DataTypes.TString()
    Private _LegrandProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _SchneiderProductNo As New VelmeMex.DataTypes.TString()
    Private _SchneiderProductDataSheet As New VelmeMex.DataTypes.TString()
    Private _BravotixProductNo As New VelmeMex.DataTypes.TString()
    Private _BravotixProductDataSheet As New VelmeMex.DataTypes.TString()
#End Region

    ''' <summary>
    ''' Rebuilds the symbol reference from the stored GUID string. Both branches assign through the
    ''' DimensionBlock property rather than the field, so the setter rewrites the string from the
    ''' result; if the lookup yields Nothing, the stored GUID string is cleared to empty.
    ''' </summary>
    Public Sub Initialize() Implements DataTypes.INeedsInitialization.Initialize
        ' Only an exactly empty string counts as no symbol. New Guid(String) throws
        ' FormatException for any other text that is not a valid GUID, whitespace included.
        If _DimensionBlockGUID.Value <> "" Then
            Me.DimensionBlock = Symbols.SharedLib.GetSymbol(New Guid(_DimensionBlockGUID.Value))
        Else
            ' Going through the setter keeps the GUID string empty and the object Nothing
            ' together.
            Me.DimensionBlock = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Required by ISerializable; the setter replaces the identity assigned at construction.
    ''' </summary>
    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(Value As Guid)
            _GUID = Value
        End Set
    End Property

    ''' <summary>
    ''' ProductNO orders its bigger-alternative search by this value: only siblings with a strictly
    ''' greater RatedValue are tried.
    ''' </summary>
    Public Property RatedValue As Double
        Get
            Return _RatedValue.Value
        End Get
        Set(value As Double)
            _RatedValue.Value = value
        End Set
    End Property

    Public Property Size As String
        Get
            Return _Size.Value
        End Get
        Set(value As String)
            _Size.Value = value
        End Set
    End Property

    ''' <summary>
    ''' As the default property, detail(manufacturer) returns a datasheet. Neutral is answered by
    ''' the ABB lookup, and any manufacturer without a case returns an empty string. Each branch
    ''' delegates to a *_AnyProductDataSheet property, so the result may come from a sibling detail
    ''' rather than this one.
    ''' </summary>
    Default Public ReadOnly Property ProductDataSheet(InitialManufacturer As Material.Manufacturers) As String
        Get
            Dim Output As String = ""
            Select Case InitialManufacturer
                Case Material.Manufacturers.Neutral, Material.Manufacturers.ABB : Output = Me.ABB_AnyProductDataSheet
                Case Material.Manufacturers.CHINT : Output = Me.CHINT_AnyProductDataSheet
                Case Material.Manufacturers.EATON : Output = Me.EATON_AnyProductDataSheet
                Case Material.Manufacturers.GEYER : Output = Me.GEYER_AnyProductDataSheet
                Case Material.Manufacturers.GEWISS : Output = Me.GEWISS_AnyProductDataSheet
                Case Material.Manufacturers.HAGER : Output = Me.HAGER_AnyProductDataSheet
                Case Material.Manufacturers.Legrand : Output = Me.Legrand_AnyProductDataSheet
                Case Material.Manufacturers.Schneider : Output = Me.Schneider_AnyProductDataSheet
                Case Material.Manufacturers.SCHRACK : Output = Me.SCHRACK_AnyProductDataSheet
                Case Material.Manufacturers.SIEMENS : Output = Me.SIEMENS_AnyProductDataSheet
                Case Material.Manufacturers.Bravotix : Output = Me.Bravotix_AnyProductDataSheet
            End Select
            Return Output
        End Get
    End Property

    ''' <summary>
    ''' First takes this detail's own number for the manufacturer. Neutral has no case here, unlike
    ''' in ProductDataSheet, so for Neutral Output starts empty.
    ''' </summary>
    Public ReadOnly Property ProductNO(Manufacturer As Material.Manufacturers, Optional SearchForBiggerAlternative As Boolean = True) As String
        Get
            Dim Output As String = ""
            Select Case Manufacturer
                Case Material.Manufacturers.ABB : Output = Me.ABBProductNO
                Case Material.Manufacturers.CHINT : Output = Me.CHINTProductNO
                Case Material.Manufacturers.EATON : Output = Me.EATONProductNO
                Case Material.Manufacturers.GEYER : Output = Me.GEYERProductNO
                Case Material.Manufacturers.GEWISS : Output = Me.GEWISSProductNO
                Case Material.Manufacturers.HAGER : Output = Me.HAGERProductNO
                Case Material.Manufacturers.Legrand : Output = Me.LegrandProductNO
                Case Material.Manufacturers.Schneider : Output = Me.SchneiderProductNo
                Case Material.Manufacturers.SCHRACK : Output = Me.SCHRACKProductNO
                Case Material.Manufacturers.SIEMENS : Output = Me.SIEMENSProductNO
                Case Material.Manufacturers.Bravotix : Output = Me.BravotixProductNo
            End Select

            ' Not binds more loosely than =, so the first operand reads: the material is not an
            ' over-current protective device, or it is an MCCB. Or evaluates both sides, and this
            ' operand runs before AndAlso can stop, so Material is read on every call, even when
            ' Output is already filled.
            If (Not Me.Material.IsOverCurrentProtectiveDevice = True Or Me.Material.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCCB) AndAlso
                    Output = "" AndAlso SearchForBiggerAlternative = True Then
                Dim TmpMaterialDetail As MaterialDetails
                ' Siblings are tried in collection order, not by closeness of rating. Example:
                ' this detail is rated 16, and siblings rated 10, 25 and 32 follow, where only 32
                ' has a number. 10 is skipped, 25 returns empty, and 32's number is returned. If
                ' 25 also had a number, it would win only because it comes first.
                For Each TmpMaterialDetail In Me.Material.MaterialDetails
                    ' A sibling with an equal rating is skipped, so this detail is never retried
                    ' even if it appears in the list.
                    If Not TmpMaterialDetail.RatedValue > Me.RatedValue Then Continue For
                    ' Passing False stops the nested call from searching again, so the lookup goes
                    ' only one level deep and cannot bounce between siblings.
                    Output = TmpMaterialDetail.ProductNO(Manufacturer, False)
                    If Output <> "" Then Return Output
                Next
            End If

            ' Returns this detail's own number, or an empty string when the search was skipped or
            ' no bigger sibling had a number.
            Return Output 'If this materialdetail level product is not found and has bigger alternative
        End Get
    End Property

#Region "ABB"
    Public Property ABBProductNO As String
        Get
            Return _ABBProductNo.Value
        End Get
        Set(value As String)
            _ABBProductNo.Value = value
        End Set
    End Property

    Public Property ABBProductDataSheet As String
        Get
            Return _ABBProductDataSheet.Value
        End Get
        Set(value As String)
            _ABBProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Uses this detail's own datasheet first. Otherwise it takes the first sibling in
    ''' Material.MaterialDetails with a non-blank one, whatever that sibling's rating. Blank means
    ''' empty or whitespace after Trim, but the value returned is the untrimmed original.
    ''' </summary>
    Public ReadOnly Property ABB_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            ' Material is read only past this point, so a detail with its own datasheet works even
            ' while Material is unset.
            If Me.ABBProductDataSheet.Trim <> "" Then Output = Me.ABBProductDataSheet : Return Output
            ' Exit For keeps the first match; if no sibling matches, the result is empty.
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.ABBProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.ABBProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property
#End Region

#Region "CHINT"

    ''' <summary>
    ''' ProductNO reads this for Manufacturers.CHINT; an empty value there can trigger the
    ''' bigger-alternative search.
    ''' </summary>
    Public Property CHINTProductNO As String
        Get
            Return _CHINTProductNo.Value
        End Get
        Set(value As String)
            _CHINTProductNo.Value = value
        End Set
    End Property

    Public Property CHINTProductDataSheet As String
        Get
            Return _CHINTProductDataSheet.Value
        End Get
        Set(value As String)
            _CHINTProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same lookup as ABB_AnyProductDataSheet, applied to the CHINT datasheet fields.
    ''' </summary>
    Public ReadOnly Property CHINT_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.CHINTProductDataSheet.Trim <> "" Then Output = Me.CHINTProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.CHINTProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.CHINTProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property

#End Region

#Region "EATON"

    Public Property EATONProductNO As String
        Get
            Return _EATONProductNo.Value
        End Get
        Set(value As String)
            _EATONProductNo.Value = value
        End Set
    End Property

    Public Property EATONProductDataSheet As String
        Get
            Return _EATONProductDataSheet.Value
        End Get
        Set(value As String)
            _EATONProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the EATON datasheet fields.
    ''' </summary>
    Public ReadOnly Property EATON_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.EATONProductDataSheet.Trim <> "" Then Output = Me.EATONProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.EATONProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.EATONProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property

#End Region

#Region "GEWISS"
    Public Property GEWISSProductNO As String
        Get
            Return _GEWISSProductNo.Value
        End Get
        Set(value As String)
            _GEWISSProductNo.Value = value
        End Set
    End Property

    Public Property GEWISSProductDataSheet As String
        Get
            Return _GEWISSProductDataSheet.Value
        End Get
        Set(value As String)
            _GEWISSProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the GEWISS datasheet fields.
    ''' </summary>
    Public ReadOnly Property GEWISS_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.GEWISSProductDataSheet.Trim <> "" Then Output = Me.GEWISSProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.GEWISSProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.GEWISSProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property
#End Region

#Region "GEYER"

    Public Property GEYERProductNO As String
        Get
            Return _GEYERProductNo.Value
        End Get
        Set(value As String)
            _GEYERProductNo.Value = value
        End Set
    End Property

    Public Property GEYERProductDataSheet As String
        Get
            Return _GEYERProductDataSheet.Value
        End Get
        Set(value As String)
            _GEYERProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the GEYER datasheet fields.
    ''' </summary>
    Public ReadOnly Property GEYER_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.GEYERProductDataSheet.Trim <> "" Then Output = Me.GEYERProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.GEYERProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.GEYERProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property
#End Region

#Region "SIEMENS"
    Public Property SIEMENSProductNO As String
        Get
            Return _SIEMENSProductNo.Value
        End Get
        Set(value As String)
            _SIEMENSProductNo.Value = value
        End Set
    End Property

    Public Property SIEMENSProductDataSheet As String
        Get
            Return _SIEMENSProductDataSheet.Value
        End Get
        Set(value As String)
            _SIEMENSProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the SIEMENS datasheet fields.
    ''' </summary>
    Public ReadOnly Property SIEMENS_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.SIEMENSProductDataSheet.Trim <> "" Then Output = Me.SIEMENSProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.SIEMENSProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.SIEMENSProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property
#End Region

#Region "SCHRACK"
    Public Property SCHRACKProductNO As String
        Get
            Return _SCHRACKProductNo.Value
        End Get
        Set(value As String)
            _SCHRACKProductNo.Value = value
        End Set
    End Property

    Public Property SCHRACKProductDataSheet As String
        Get
            Return _SCHRACKProductDataSheet.Value
        End Get
        Set(value As String)
            _SCHRACKProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the SCHRACK datasheet fields.
    ''' </summary>
    Public ReadOnly Property SCHRACK_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.SCHRACKProductDataSheet.Trim <> "" Then Output = Me.SCHRACKProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.SCHRACKProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.SCHRACKProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property
#End Region

#Region "HAGER"

    Public Property HAGERProductNO As String
        Get
            Return _HAGERProductNo.Value
        End Get
        Set(value As String)
            _HAGERProductNo.Value = value
        End Set
    End Property

    Public Property HAGERProductDataSheet As String
        Get
            Return _HAGERProductDataSheet.Value
        End Get
        Set(value As String)
            _HAGERProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the HAGER datasheet fields.
    ''' </summary>
    Public ReadOnly Property HAGER_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.HAGERProductDataSheet.Trim <> "" Then Output = Me.HAGERProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.HAGERProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.HAGERProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property
#End Region

#Region "Legrand"

    Public Property LegrandProductNO As String
        Get
            Return _LegrandProductNo.Value
        End Get
        Set(value As String)
            _LegrandProductNo.Value = value
        End Set
    End Property

    Public Property LegrandProductDataSheet As String
        Get
            Return _LegrandProductDataSheet.Value
        End Get
        Set(value As String)
            _LegrandProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the Legrand datasheet fields.
    ''' </summary>
    Public ReadOnly Property Legrand_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.LegrandProductDataSheet.Trim <> "" Then Output = Me.LegrandProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.LegrandProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.LegrandProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property

#End Region

#Region "Schneider"

    Public Property SchneiderProductNo As String
        Get
            Return _SchneiderProductNo.Value
        End Get
        Set(value As String)
            _SchneiderProductNo.Value = value
        End Set
    End Property

    Public Property SchneiderProductDataSheet As String
        Get
            Return _SchneiderProductDataSheet.Value
        End Get
        Set(value As String)
            _SchneiderProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the Schneider datasheet fields.
    ''' </summary>
    Public ReadOnly Property Schneider_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.SchneiderProductDataSheet.Trim <> "" Then Output = Me.SchneiderProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.SchneiderProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.SchneiderProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property

#End Region

#Region "Bravotix"

    Public Property BravotixProductNo As String
        Get
            Return _BravotixProductNo.Value
        End Get
        Set(value As String)
            _BravotixProductNo.Value = value
        End Set
    End Property

    Public Property BravotixProductDataSheet As String
        Get
            Return _BravotixProductDataSheet.Value
        End Get
        Set(value As String)
            _BravotixProductDataSheet.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Same own-then-first-sibling lookup, applied to the Bravotix datasheet fields.
    ''' </summary>
    Public ReadOnly Property Bravotix_AnyProductDataSheet As String
        Get
            Dim Output As String = ""
            Dim TmpMaterialDetail As MaterialDetails
            If Me.BravotixProductDataSheet.Trim <> "" Then Output = Me.BravotixProductDataSheet : Return Output
            For Each TmpMaterialDetail In Me.Material.MaterialDetails
                If TmpMaterialDetail.BravotixProductDataSheet.Trim <> "" Then Output = TmpMaterialDetail.BravotixProductDataSheet : Exit For
            Next
            Return Output
        End Get
    End Property

#End Region

    Public Property AtheNo As String
        Get
            Return _AtheNo.Value
        End Get
        Set(value As String)
            _AtheNo.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a symbol also rewrites _DimensionBlockGUID, so the string that Initialize reads
    ''' always matches the last symbol assigned.
    ''' </summary>
    Public Property DimensionBlock As Symbol
        Get
            Return _DimensionBlock
        End Get
        Set(value As Symbol)
            ' Nothing clears the string to empty, which Initialize takes as no symbol; any other
            ' symbol stores its guid in the standard Guid.ToString form, which New Guid parses
            ' back.
            If value Is Nothing Then Me._DimensionBlockGUID.Value = "" Else Me._DimensionBlockGUID.Value = value.guid.ToString
            Me._DimensionBlock = value
        End Set
    End Property

    Public Property MotorkW As Double
        Get
            Return _MotorkW.Value
        End Get
        Set(value As Double)
            _MotorkW.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Ith1, Ith2 and Im are stored and returned as given, with no check made between them here.
    ''' </summary>
    Public Property Ith1 As Double
        Get
            Return _Ith1.Value
        End Get
        Set(value As Double)
            _Ith1.Value = value
        End Set
    End Property

    Public Property Ith2 As Double
        Get
            Return _Ith2.Value
        End Get
        Set(value As Double)
            _Ith2.Value = value
        End Set
    End Property

    Public Property Im As Double
        Get
            Return _Im.Value
        End Get
        Set(value As Double)
            _Im.Value = value
        End Set
    End Property

    Public Property SPD_In As Double
        Get
            Return _SPD_In.Value
        End Get
        Set(value As Double)
            _SPD_In.Value = value
        End Set
    End Property

    Public Property SPD_Imax As Double
        Get
            Return _SPD_Imax.Value
        End Get
        Set(value As Double)
            _SPD_Imax.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in a TInteger wrapper built with 1 among its arguments, as _RatedValue is; this class
    ''' does not use the quantity in any lookup.
    ''' </summary>
    Public Property Quantity As Integer
        Get
            Return _Quantity.Value
        End Get
        Set(value As Integer)
            _Quantity.Value = value
        End Set
    End Property

    Public Property Frozen As Boolean
        Get
            Return _Frozen.Value
        End Get
        Set(value As Boolean)
            _Frozen.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes _IsRailMaterial; the property and field names differ, but they hold the
    ''' same value.
    ''' </summary>
    Public Property IsDINRailMounted As Boolean
        Get
            Return _IsRailMaterial.Value
        End Get
        Set(value As Boolean)
            _IsRailMaterial.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set to the owning Material before ProductNO or any datasheet fallback runs. The
    ''' setter only stores the reference and does not add this detail to Material.MaterialDetails.
    ''' </summary>
    Public Property Material As Material
        Get
            Return _Material
        End Get
        Set(value As Material)
            _Material = value
        End Set
    End Property

End Class
End Namespace
