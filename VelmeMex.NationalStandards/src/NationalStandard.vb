' Holds a national standard's reference data: climate zones, building usage categories, shading
' factor tables and basement floor U-value tables. Each value sits in a TInteger, TString, TDouble
' or TList wrapper, and each object carries a Guid for ISerializable. The NationalStandard
' constructor subscribes to the climate zone list's add and remove events, so every zone in the
' list points back to its owning standard. Location lookups search each zone's Locations by guid
' and fall back to a default zone. The effective lookup can also move a location above 500
' altitude to a zone with a higher SortNo.
Imports VelmeMex.DataTypes
Imports VelmeMex.WeatherFiles
Imports VelmeMex.Models
Imports VelmeMex.Imaging

Public Class NationalStandard
    Implements ISerializable

    ''' <summary>
    ''' A new Guid is generated for every instance, and the setter lets a stored identity replace
    ''' it.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
#Region "Properties"
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property
    ''' <summary>
    ''' The wrapper starts at 1 and is created with IsReadOnly:=True, while the setter still writes
    ''' through to the wrapper's Value.
    ''' </summary>
    Private _ID As New TInteger(1, IsReadOnly:=True)
    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(ByVal value As Integer)
            _ID.Value = value
        End Set
    End Property
    Private _Name As New TString("")
    Public Property Name() As String
        Get
            Return _Name.Value
        End Get
        Set(ByVal value As String)
            _Name.Value = value
        End Set
    End Property
    Private _Comments As New TString("")
    Public Property Comments() As String
        Get
            Return _Comments.Value
        End Get
        Set(ByVal value As String)
            _Comments.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The image is kept as a Base64 string, so the getter decodes it on every read, and an empty
    ''' string yields Nothing instead of a decode attempt.
    ''' </summary>
    Private _ClimateZonesImageB64 As New TString("")
    Public Property ClimateZonesImage() As Image
        Get
            Return If(_ClimateZonesImageB64.Value <> "", Utils.ImageFromBase64(_ClimateZonesImageB64.Value), Nothing)
        End Get
        Set(ByVal value As Image)
            _ClimateZonesImageB64.Value = Utils.ImageToBase64(value)
        End Set
    End Property
    Private _ClimateZones As New TList(Of ClimateZone)
    ''' <summary>
    ''' The property returns the backing TList itself, not a copy, so callers that add or remove
    ''' zones fire the AddedItem and RemovedItem handlers wired in the constructor.
    ''' </summary>
    Public ReadOnly Property ClimateZones As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ClimateZone)
        Get
            Return _ClimateZones
        End Get
    End Property
    ''' <summary>
    ''' Acts as the default indexer keyed by Location. A zone matches when any of its Locations has
    ''' the same guid, compared as lowercase strings. The first match in list order wins, and if no
    ''' zone lists the location the result is ClimateZones(1).
    ''' </summary>
    Default Public ReadOnly Property PhysicalClimateZoneOfLocation(ByVal location As Location) As ClimateZone
        Get
            Dim sortedClimateZones =
                    From cz In Me.ClimateZones
                    From loc In cz.Locations
                    Where loc.guid.ToString.ToLowerInvariant = location.guid.ToString.ToLower
                    Select cz
            Return If(sortedClimateZones.FirstOrDefault, Me.ClimateZones(1))
        End Get
    End Property
    ''' <summary>
    ''' Starts from the zone that lists the location. If none does, it falls back to the first zone
    ''' with SortNo 2. For a location above 500 altitude it then takes the first zone in list order
    ''' whose SortNo is greater. Example: altitude 600, found in the zone with SortNo 1, zones
    ''' listed as 1, 2, 3, result is the SortNo 2 zone. At exactly 500 no shift happens.
    ''' </summary>
    Public ReadOnly Property EffectiveClimateZoneOfLocation(ByVal location As Location) As ClimateZone
        Get
            Dim sortedClimateZones =
                    From cz In Me.ClimateZones
                    From loc In cz.Locations
                    Where loc.guid.ToString.ToLowerInvariant = location.guid.ToString.ToLower
                    Select cz
            ' Assigning to the property name sets the Get's return value, so the later checks read
            ' and replace it.
            EffectiveClimateZoneOfLocation = sortedClimateZones.FirstOrDefault
            ' If no zone has SortNo 2 either, the result stays Nothing and the altitude step is
            ' skipped.
            If EffectiveClimateZoneOfLocation Is Nothing Then
                EffectiveClimateZoneOfLocation = (From cz In Me.ClimateZones
                                                  Where cz.SortNo = 2
                                                  Select cz).FirstOrDefault
            End If
            If EffectiveClimateZoneOfLocation IsNot Nothing AndAlso location.Altitude > 500 Then
                ' The first greater SortNo in list order is taken, not the smallest greater one.
                ' With zones listed as 1, 3, 2 and a start at 1, the SortNo 3 zone is returned. If
                ' no higher zone exists, the base zone is kept.
                Dim altitudeClimateZone As ClimateZone = (From cz In Me.ClimateZones
                                                          Where cz.SortNo > EffectiveClimateZoneOfLocation.SortNo
                                                          Select cz).FirstOrDefault
                If altitudeClimateZone IsNot Nothing Then Return altitudeClimateZone
            End If
            Return EffectiveClimateZoneOfLocation
        End Get
    End Property

    Private _BuildingUsageCategories As New TList(Of BuildingUsageCategory)
    Public ReadOnly Property BuildingUsageCategories As VelmeMex.TSystem.ComponentModel.ExtendedList(Of BuildingUsageCategory)
        Get
            Return _BuildingUsageCategories
        End Get
    End Property
    ''' <summary>
    ''' Builds a new list on every read, so changing the result never alters the categories. With no
    ''' category, it joins the usages of all categories in category order; otherwise it returns only
    ''' that category's usages.
    ''' </summary>
    Public ReadOnly Property BuildingUsages(Optional ByVal category As BuildingUsageCategory = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of BuildingUsage)
        Get
            Dim result As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of BuildingUsage)
            If category Is Nothing Then
                For Each c As BuildingUsageCategory In Me.BuildingUsageCategories
                    result.AddRange(c.Usages)
                Next
            Else
                result.AddRange(category.Usages)
            End If
            Return result
        End Get
    End Property

    Private _ShadingFactorsCategories As New TList(Of Category)
    Public ReadOnly Property ShadingFactorsCategories As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Category)
        Get
            Return _ShadingFactorsCategories
        End Get
    End Property
    Private _ShadingFactors As New TList(Of ShadingFactor)
    Public ReadOnly Property ShadingFactors As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ShadingFactor)
        Get
            Return _ShadingFactors
        End Get
    End Property
    Public ReadOnly Property ShadingFactorsOfCategory(ByVal category As Category) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ShadingFactor)
        Get
            ' Matches the category by reference identity (Is), not by value. It sorts by the
            ' wrapper field named "angle", the name given to ShadingFactor's angle TInteger,
            ' ascending.
            Return _ShadingFactors.GetItems(Function(item As ShadingFactor) item.Category Is category, "angle", System.ComponentModel.ListSortDirection.Ascending)
        End Get
    End Property
    '2017-03-01
    Private _UEquivBasementFloorTOTEE As New TList(Of UEquivBasementFloorTOTEE)
    Public ReadOnly Property UEquivBasementFloorTOTEE As VelmeMex.TSystem.ComponentModel.ExtendedList(Of UEquivBasementFloorTOTEE)
        Get
            Return _UEquivBasementFloorTOTEE
        End Get
    End Property
    '2017-03-02
    Private _UEquivBasementFloorEN1831 As New TList(Of UEquivBasementFloorEN1831)
    Public ReadOnly Property UEquivBasementFloorEN1831 As VelmeMex.TSystem.ComponentModel.ExtendedList(Of UEquivBasementFloorEN1831)
        Get
            Return _UEquivBasementFloorEN1831
        End Get
    End Property
    ''' <summary>
    ''' 2015-11-24
    ''' </summary>
    Public Sub New()
        ' Keeps each ClimateZone.Standard in step with membership: adding a zone sets it to this
        ' standard and removing it clears it. Both handlers rely on the list raising these events.
        AddHandler ClimateZones.AddedItem, AddressOf ClimateZonesAddedHandler
        AddHandler ClimateZones.RemovedItem, AddressOf ClimateZonesRemovedHandler
    End Sub
    Private Sub ClimateZonesRemovedHandler(ByVal sender As System.Collections.Generic.IList(Of ClimateZone), ByVal item As ClimateZone)
        item.Standard = Nothing
    End Sub
    Private Sub ClimateZonesAddedHandler(ByVal sender As System.Collections.Generic.IList(Of ClimateZone), ByVal item As ClimateZone)
        item.Standard = Me
    End Sub

#End Region
End Class
#Region "1. Zahlen und Parameter für den Standort geographisch:"
#Region "1.2.Sonneneinstrahlungsfaktoren:"
''' <summary>
''' One row of a shading table: a category, a period and an angle, plus one factor for each of the
''' eight compass orientations.
''' </summary>
Public Class ShadingFactor
    Implements ISerializable
    Public Enum Periods
        Heating
        Cooling
    End Enum

    Private _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property
    ''' <summary>
    ''' The category is held through an ObjectReference, so the link is to a Category object rather
    ''' than a copied value. ShadingFactorsOfCategory compares this object by identity.
    ''' </summary>
    Private _Category As New ObjectReference
    Public Property Category As Category
        Get
            Return _Category.Obj
        End Get
        Set(ByVal value As Category)
            _Category.Obj = value
        End Set
    End Property
    ''' <summary>
    ''' The period is stored as an integer under the field name "Period_Index" and cast to the
    ''' Periods enum on read. Heating is 0 and Cooling is 1, so any other stored integer casts to an
    ''' unnamed enum value.
    ''' </summary>
    Private _Period As New TInteger(, , , , , , "Period_Index")
    Public Property Period As Periods
        Get
            Return CType(_Period.Value, Periods)
        End Get
        Set(ByVal value As Periods)
            _Period.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The field name "angle" is the sort key used by ShadingFactorsOfCategory, so renaming it
    ''' there or here breaks the ordering.
    ''' </summary>
    Private _angle As New TInteger(, , "N0", , , , "angle")
    Public Property Angle As Integer
        Get
            Return _angle.Value
        End Get
        Set(ByVal value As Integer)
            _angle.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The eight orientation factors share one pattern: a TDouble formatted "N2" whose field name
    ''' matches the property name, from N clockwise to NW.
    ''' </summary>
    Private _F_sh_N As New TDouble(, , "N2", , , , "F_sh_N")
    Public Property F_sh_N() As Double
        Get
            Return _F_sh_N.Value
        End Get
        Set(ByVal value As Double)
            _F_sh_N.Value = value
        End Set
    End Property
    Private _F_sh_NE As New TDouble(, , "N2", , , , "F_sh_NE")
    Public Property F_sh_NE() As Double
        Get
            Return _F_sh_NE.Value
        End Get
        Set(ByVal value As Double)
            _F_sh_NE.Value = value
        End Set
    End Property
    Private _F_sh_E As New TDouble(, , "N2", , , , "F_sh_E")
    Public Property F_sh_E() As Double
        Get
            Return _F_sh_E.Value
        End Get
        Set(ByVal value As Double)
            _F_sh_E.Value = value
        End Set
    End Property
    Private _F_sh_SE As New TDouble(, , "N2", , , , "F_sh_SE")
    Public Property F_sh_SE() As Double
        Get
            Return _F_sh_SE.Value
        End Get
        Set(ByVal value As Double)
            _F_sh_SE.Value = value
        End Set
    End Property
    Private _F_sh_S As New TDouble(, , "N2", , , , "F_sh_S")
    Public Property F_sh_S() As Double
        Get
            Return _F_sh_S.Value
        End Get
        Set(ByVal value As Double)
            _F_sh_S.Value = value
        End Set
    End Property
    Private _F_sh_SW As New TDouble(, , "N2", , , , "F_sh_SW")
    Public Property F_sh_SW() As Double
        Get
            Return _F_sh_SW.Value
        End Get
        Set(ByVal value As Double)
            _F_sh_SW.Value = value
        End Set
    End Property
    Private _F_sh_W As New TDouble(, , "N2", , , , "F_sh_W")
    Public Property F_sh_W() As Double
        Get
            Return _F_sh_W.Value
        End Get
        Set(ByVal value As Double)
            _F_sh_W.Value = value
        End Set
    End Property
    Private _F_sh_NW As New TDouble(, , "N2", , , , "F_sh_NW")
    Public Property F_sh_NW() As Double
        Get
            Return _F_sh_NW.Value
        End Get
        Set(ByVal value As Double)
            _F_sh_NW.Value = value
        End Set
    End Property

End Class
#End Region
#End Region
'2017-03-02
Public Class UEquivBasementFloorEN1831
    Implements ISerializable
    ''' <summary>
    ''' Identity for serialization is generated per instance and can be overwritten when an existing
    ''' row is restored.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property
    ''' <summary>
    ''' Z_ID and BValue are integer keys of a table row, both starting at 0 under the field names
    ''' "Z_ID" and "B_Value".
    ''' </summary>
    Private _Z_ID As New TInteger(0, , , , , , "Z_ID")
    Public Property Z_ID As Integer
        Get
            Return _Z_ID.Value
        End Get
        Set(value As Integer)
            _Z_ID.Value = value
        End Set
    End Property
    Private _BValue As New TInteger(0, , , , , , "B_Value")
    Public Property BValue As Integer
        Get
            Return _BValue.Value
        End Get
        Set(value As Integer)
            _BValue.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The five U_floor columns are TDouble values starting at 0. Their field names "U_floor_1" to
    ''' "U_floor_5" differ from the property names UFloor1 to UFloor5, so anything that looks up a
    ''' field by name must use the underscored form.
    ''' </summary>
    Private _UFloor1 As New TDouble(0, , , , , , "U_floor_1")
    Public Property UFloor1 As Double
        Get
            Return _UFloor1.Value
        End Get
        Set(value As Double)
            _UFloor1.Value = value
        End Set
    End Property
    Private _UFloor2 As New TDouble(0, , , , , , "U_floor_2")
    Public Property UFloor2 As Double
        Get
            Return _UFloor2.Value
        End Get
        Set(value As Double)
            _UFloor2.Value = value
        End Set
    End Property
    Private _UFloor3 As New TDouble(0, , , , , , "U_floor_3")
    Public Property UFloor3 As Double
        Get
            Return _UFloor3.Value
        End Get
        Set(value As Double)
            _UFloor3.Value = value
        End Set
    End Property
    Private _UFloor4 As New TDouble(0, , , , , , "U_floor_4")
    Public Property UFloor4 As Double
        Get
            Return _UFloor4.Value
        End Get
        Set(value As Double)
            _UFloor4.Value = value
        End Set
    End Property
    Private _UFloor5 As New TDouble(0, , , , , , "U_floor_5")
    Public Property UFloor5 As Double
        Get
            Return _UFloor5.Value
        End Get
        Set(value As Double)
            _UFloor5.Value = value
        End Set
    End Property

End Class
