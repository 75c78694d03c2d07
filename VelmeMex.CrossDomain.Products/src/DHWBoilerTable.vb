' Defines a DHW boiler product table with a coil-type selector and whole-number pressure and
' temperature limits, plus overrides that tell the products UI which table fields, model fields
' and colored grid groups to show and which six port properties carry connections. The coil type
' only affects grouping: SingleCoil drops the upper-coil and Port3/Port4 groups, while the
' visible-field list and the connection list are the same for both types. Both constructors finish
' with InitDefaultValues, so its values replace any the base constructor set for those members.
Imports VelmeMex.Piping.Codes
Imports VelmeMex.Piping.Products
Imports VelmeMex.CrossDomain.Products.AdapterEN
Imports VelmeMex.CrossDomain.Products.UI
Imports VelmeMex.Units
Imports VelmeMex.DataTypes
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Piping
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.TSystem

Public Class DHWBoilerTable : Inherits ModelTable : Implements IModelWithConnections
    Public Sub New()
        InitDefaultValues()
    End Sub

    Public Sub New(Name As String)
        MyBase.New(Name)
        InitDefaultValues()
    End Sub

    ''' <summary>
    ''' Sets only the standards text and the dimension-drawing path.
    ''' </summary>
    Private Sub InitDefaultValues()
        Standards = "EN 12897:2006"
        DimensionDrawing = "Products\dimension_drawing_dhw_boiler_doublecoil.jpg"
    End Sub

    ' <Starting table properties of entities>
    Private _DHWBoilerType As New TInteger(DHWBoilerTypes.DoubleCoil)
    ''' <summary>
    ''' Defaults to DoubleCoil, stored as its integer value 2 and converted back to the enum on
    ''' read; ModelGroupProperties checks it to decide on the upper-coil groups.
    ''' </summary>
    Public Property DHWBoilerType As DHWBoilerTypes
        Get
            Return _DHWBoilerType.Value
        End Get
        Set(Value As DHWBoilerTypes)
            _DHWBoilerType.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Pressure and temperature limits are whole numbers here, starting at 10 and 95.
    ''' </summary>
    Private ReadOnly _TankMaxPressure As New TInteger(10)
    Public Property TankMaxPressure As Integer
        Get
            Return _TankMaxPressure.Value
        End Get
        Set(Value As Integer)
            _TankMaxPressure.Value = Value
        End Set
    End Property

    Private ReadOnly _TankMaxTemperature As New TInteger(95)
    Public Property TankMaxTemperature As Integer
        Get
            Return _TankMaxTemperature.Value
        End Get
        Set(Value As Integer)
            _TankMaxTemperature.Value = Value
        End Set
    End Property

    Public ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
        Get
            ' The same six names, Port1 to Port6, whatever DHWBoilerType holds.
            Return {"Port1", "Port2", "Port3", "Port4", "Port5", "Port6"}
        End Get
    End Property

    Public Overrides ReadOnly Property ModelMainPanelKey As String
        Get
            Return GetType(pnlCrossDomainModels).Name
        End Get
    End Property

    ''' <summary>
    ''' Creates a new panel on every call; its type matches the key returned by ModelMainPanelKey.
    ''' </summary>
    Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
        Return New pnlCrossDomainModels(pnl)
    End Function

    Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
        Get
            Dim ListOfVisibleProperties As New List(Of String)
            ' Copies the base list, then appends the three settings, leaving the base result
            ' unchanged.
            ListOfVisibleProperties.AddRange(MyBase.TableVisibleProperties)
            ListOfVisibleProperties.AddRange({
                "DHWBoilerType", "TankMaxPressure", "TankMaxTemperature"
            })
            Return ListOfVisibleProperties
        End Get
    End Property

    Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            Dim ListOfVisibleProperties As List(Of String) = MyBase.ModelVisibleProperties
            ' Inserts 60 entries at index 3 of the list the base returns, after its first three
            ' entries: six ports of seven paths each (42), four model fields, and seven upper and
            ' seven lower coil fields. The base list needs at least three entries or InsertRange
            ' throws ArgumentOutOfRangeException. All of these stay listed even for SingleCoil.
            ListOfVisibleProperties.InsertRange(3, {
                "Port1.Side", "Port1.Angle", "Port1.Height", "Port1.Z", "Port1.DNViewValue", "Port1.ThreadType", "Port1.DNViewUnits",
                "Port2.Side", "Port2.Angle", "Port2.Height", "Port2.Z", "Port2.DNViewValue", "Port2.ThreadType", "Port2.DNViewUnits",
                "Port3.Side", "Port3.Angle", "Port3.Height", "Port3.Z", "Port3.DNViewValue", "Port3.ThreadType", "Port3.DNViewUnits",
                "Port4.Side", "Port4.Angle", "Port4.Height", "Port4.Z", "Port4.DNViewValue", "Port4.ThreadType", "Port4.DNViewUnits",
                "Port5.Side", "Port5.Angle", "Port5.Height", "Port5.Z", "Port5.DNViewValue", "Port5.ThreadType", "Port5.DNViewUnits",
                "Port6.Side", "Port6.Angle", "Port6.Height", "Port6.Z", "Port6.DNViewValue", "Port6.ThreadType", "Port6.DNViewUnits",
                "WATER_LT", "Height", "Diameter", "KG",
                "UPPER_AREA", "UPPER_Q", "UPPER_G", "UPPER_Dp", "UPPER_DHW_RR", "UPPER_DHW_G_CONTINUOUS", "UPPER_DHW_G_10MIN",
                "LOWER_AREA", "LOWER_Q", "LOWER_G", "LOWER_Dp", "LOWER_DHW_RR", "LOWER_DHW_G_CONTINUOUS", "LOWER_DHW_G_10MIN"
            })
            Return ListOfVisibleProperties
        End Get
    End Property

    Public Overrides ReadOnly Property ModelGroupProperties As List(Of Triple(Of String, String(), Drawing.Color))
        Get
            Dim listOfGroups = MyBase.ModelGroupProperties
            ' Group members are the same strings inserted in ModelVisibleProperties, though this
            ' group lists Diameter before Height.
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupModels", {"WATER_LT", "Diameter", "Height", "KG"}, Drawing.Color.Azure))
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupLowerCoil", {"LOWER_AREA", "LOWER_Q", "LOWER_G", "LOWER_Dp", "LOWER_DHW_RR", "LOWER_DHW_G_CONTINUOUS", "LOWER_DHW_G_10MIN"}, Drawing.Color.AntiqueWhite))
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupLowerCoilInlet", {"Port1.Side", "Port1.Angle", "Port1.Height", "Port1.Z", "Port1.DNViewValue", "Port1.ThreadType", "Port1.DNViewUnits"}, Drawing.Color.Lavender))
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupLowerCoilOutlet", {"Port2.Side", "Port2.Angle", "Port2.Height", "Port2.Z", "Port2.DNViewValue", "Port2.ThreadType", "Port2.DNViewUnits"}, Drawing.Color.MistyRose))
            ' With DoubleCoil (2) nine groups are added; with SingleCoil (1) the three upper-coil
            ' groups are skipped, leaving six. Since DHWBoiler_Tank has the same value, a stored 2
            ' passes this check under either name.
            If DHWBoilerType = DHWBoilerTypes.DoubleCoil Then
                listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupUpperCoil", {"UPPER_AREA", "UPPER_Q", "UPPER_G", "UPPER_Dp", "UPPER_DHW_RR", "UPPER_DHW_G_CONTINUOUS", "UPPER_DHW_G_10MIN"}, Drawing.Color.Aquamarine))
                listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupUpperCoilInlet", {"Port3.Side", "Port3.Angle", "Port3.Height", "Port3.Z", "Port3.DNViewValue", "Port3.ThreadType", "Port3.DNViewUnits"}, Drawing.Color.Lavender))
                listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupUpperCoilOutlet", {"Port4.Side", "Port4.Angle", "Port4.Height", "Port4.Z", "Port4.DNViewValue", "Port4.ThreadType", "Port4.DNViewUnits"}, Drawing.Color.MistyRose))
            End If
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupColdWater", {"Port5.Side", "Port5.Angle", "Port5.Height", "Port5.Z", "Port5.DNViewValue", "Port5.ThreadType", "Port5.DNViewUnits"}, Drawing.Color.Lavender))
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupHotWaterOutlet", {"Port6.Side", "Port6.Angle", "Port6.Height", "Port6.Z", "Port6.DNViewValue", "Port6.ThreadType", "Port6.DNViewUnits"}, Drawing.Color.MistyRose))
            Return listOfGroups
        End Get
    End Property

    ''' <summary>
    ''' Values start at 1, so 0 has no name. DHWBoiler_Tank shares DoubleCoil's value 2, so turning
    ''' 2 into text may give either name.
    ''' </summary>
    Enum DHWBoilerTypes As Integer
        SingleCoil = 1
        DoubleCoil = 2
        ''' <summary>The tank with an upper and a lower coil, whose upper-coil values the heat emitter tool lists.</summary>
        DHWBoiler_Tank = DoubleCoil
    End Enum

End Class
