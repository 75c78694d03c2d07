' Defines a buffer tank product table: typed setting holders exposed as properties, plus overrides
' that tell the products UI which table fields, columns, model fields and colored grid groups to
' show. Two port-pair switches shape that layout: IsPortPair_a3_a4 adds the a3/a4 port fields and
' groups, and IsPortPair_b3_b4 adds the b3/b4 fields and groups and also widens the connection
' list. The list overrides compute their result on every read from the current switch values, so a
' changed switch shows up the next time the UI reads them. Both constructors end in
' InitDefaultValues, so its values replace whatever the base constructor set for those members.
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

Public Class BufferTankTable : Inherits ModelTable : Implements IModelWithConnections

    Public Sub New()
        ' The parameterless constructor implicitly runs the base parameterless constructor first,
        ' so the defaults below are written after it.
        InitDefaultValues()
    End Sub

    Public Sub New(Name As String)
        MyBase.New(Name)
        InitDefaultValues()
    End Sub

    ''' <summary>
    ''' Both constructors call this, so every new instance starts with this standards text and with
    ''' these relative paths under a Products folder for the drawing and image.
    ''' </summary>
    Private Sub InitDefaultValues()
        Standards = "EN 12897:2006"
        DimensionDrawing = "Products\dimension_drawing_buffer_tanks_SICCtech_PS6X.jpg"
        Image = "Products\products_buffer_tanks_sicctech_ps6x.jpg"
    End Sub

    ' <Starting table properties of entities>
    Private ReadOnly _IsPortPair_a3_a4 As New TBoolean(True,,,, "Cat_ConnectionPorts") : Public Property IsPortPair_a3_a4 As Boolean
        Get
            ' Each property is a pass-through to a private typed holder that keeps the value. This
            ' pair defaults to True, which adds Port_a3 and Port_a4 to ModelVisibleProperties and
            ' two grid groups to ModelGroupProperties.
            Return _IsPortPair_a3_a4.Value
        End Get
        Set(Value As Boolean)
            _IsPortPair_a3_a4.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True; besides the field and group lists, this switch alone decides whether
    ''' ConnectionProperties reports six ports or four.
    ''' </summary>
    Private ReadOnly _IsPortPair_b3_b4 As New TBoolean(True,,,, "Cat_ConnectionPorts") : Public Property IsPortPair_b3_b4 As Boolean
        Get
            Return _IsPortPair_b3_b4.Value
        End Get
        Set(Value As Boolean)
            _IsPortPair_b3_b4.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False; its holder gets the same category string as the other two switches.
    ''' </summary>
    Private ReadOnly _IsPortPair_c1_c2 As New TBoolean(False,,,, "Cat_ConnectionPorts") : Public Property IsPortPair_c1_c2 As Boolean
        Get
            Return _IsPortPair_c1_c2.Value
        End Get
        Set(Value As Boolean)
            _IsPortPair_c1_c2.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The holder stores an integer and the property exposes it as BufferTankTypes, so reads and
    ''' writes convert between the enum and its underlying integer.
    ''' </summary>
    Private _NumberOfHeatExchangers As New TInteger : <PropertyCategory(PropertyCategory._03_Specific), LocalizedNames("Number of heat exchangers", "Πλήθος εναλλακτών")>
    Public Property NumberOfHeatExchangers() As BufferTankTypes
        Get
            Return _NumberOfHeatExchangers.Value
        End Get
        Set(Value As BufferTankTypes)
            _NumberOfHeatExchangers.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Construction, treatment and covering use holders built with no arguments, so their starting
    ''' values come from TInteger itself; like NumberOfHeatExchangers they are stored as integers
    ''' and surfaced as enums.
    ''' </summary>
    Private ReadOnly _TankConstruction As New TInteger
    Public Property TankConstruction() As StorageTankConstruction
        Get
            Return _TankConstruction.Value
        End Get
        Set(Value As StorageTankConstruction)
            _TankConstruction.Value = Value
        End Set
    End Property

    Private ReadOnly _TankTreatment As New TInteger
    Public Property TankTreatment() As StorageTankTreatment
        Get
            Return _TankTreatment.Value
        End Get
        Set(Value As StorageTankTreatment)
            _TankTreatment.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Insulation, insulation class and lambda pass the same category string to their holders, and
    ''' the first two start at 0 cast to their enums.
    ''' </summary>
    Private ReadOnly _TankInsulation As New TInteger(0, , , , , , , , , "Cat_TankInsulation")
    Public Property TankInsulation() As StorageTankInsulation
        Get
            Return _TankInsulation.Value
        End Get
        Set(Value As StorageTankInsulation)
            _TankInsulation.Value = Value
        End Set
    End Property

    Private ReadOnly _TankInsulationClass As New TInteger(0, , , , , , , , , "Cat_TankInsulation")
    Public Property TankInsulationClass() As StorageTankInsulationClass
        Get
            Return _TankInsulationClass.Value
        End Get
        Set(Value As StorageTankInsulationClass)
            _TankInsulationClass.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0.036; the numbers and text that follow are handed to TDoubleU and are not used
    ''' anywhere else in this class.
    ''' </summary>
    Private ReadOnly _TankInsulationLamda As New TDoubleU(0.036, 2601, "λ", "N3", 0, 1000, 0.001, , , , "Cat_TankInsulation")
    Public Property TankInsulationlamda() As Double
        Get
            Return _TankInsulationLamda.Value
        End Get
        Set(Value As Double)
            _TankInsulationLamda.Value = Value
        End Set
    End Property

    Private ReadOnly _TankOutsideCovering As New TInteger
    Public Property TankOutsideCovering() As StorageTankOutsideCovering
        Get
            Return _TankOutsideCovering.Value
        End Get
        Set(Value As StorageTankOutsideCovering)
            _TankOutsideCovering.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The color holder is read and written through SystemColor, so callers work with a
    ''' System.Drawing.Color, starting as Orange.
    ''' </summary>
    Private ReadOnly _TankOutsideColor As New TColor(Drawing.Color.Orange)
    Public Property TankOutsideColor() As Drawing.Color
        Get
            Return _TankOutsideColor.SystemColor
        End Get
        Set(Value As Drawing.Color)
            _TankOutsideColor.SystemColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 6; the maximum temperature below starts at 95, and both pass True and False flags
    ''' in the same argument positions.
    ''' </summary>
    Private ReadOnly _TankMaxPressure As New TDoubleU(6, 3701, "Pmax", , , , , , , True, , , False)
    Public Property TankMaxPressure As Double
        Get
            Return _TankMaxPressure.Value
        End Get
        Set(Value As Double)
            _TankMaxPressure.Value = Value
        End Set
    End Property

    Private ReadOnly _TankMaxTemperature As New TDoubleU(95, 201, "Tmax", , , , , , , True, , , False)
    Public Property TankMaxTemperature As Double
        Get
            Return _TankMaxTemperature.Value
        End Get
        Set(Value As Double)
            _TankMaxTemperature.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' Names the port properties that carry connections: with IsPortPair_b3_b4 True (the default)
    ''' six names, a1, a2, b1, b2, b3, b4; with it False, only the first four. A fresh array is
    ''' built on each read.
    ''' </summary>
    Public ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
        Get
            If IsPortPair_b3_b4 Then
                Return {"Port_a1", "Port_a2", "Port_b1", "Port_b2", "Port_b3", "Port_b4"}
            Else
                Return {"Port_a1", "Port_a2", "Port_b1", "Port_b2"}
            End If
        End Get
    End Property

    ''' <summary>
    ''' The key is the class name of pnlCrossDomainModels, the same type GetModelMainPanel creates,
    ''' so key and panel stay in step.
    ''' </summary>
    Public Overrides ReadOnly Property ModelMainPanelKey As String
        Get
            Return GetType(pnlCrossDomainModels).Name
        End Get
    End Property

    ''' <summary>
    ''' Creates a new panel on every call, handing it the given products container.
    ''' </summary>
    Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
        Return New pnlCrossDomainModels(pnl)
    End Function

    Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
        Get
            ' Copies the base list into a new one before appending, so the base result is not
            ' changed here.
            Dim ListOfVisibleProperties As New List(Of String)
            ListOfVisibleProperties.AddRange(MyBase.TableVisibleProperties)
            ListOfVisibleProperties.AddRange({
                "IsPortPair_a3_a4", "IsPortPair_b3_b4", "IsPortPair_c1_c2", "TankConstruction", "TankTreatment", "TankOutsideCovering", "TankOutsideColor", "TankMaxPressure", "TankMaxTemperature",
                "TankInsulation", "TankInsulationClass", "TankInsulationLamda"
            })
            Return ListOfVisibleProperties
        End Get
    End Property

    Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
        Get
            Dim ListOfVisibleColumns As New List(Of String)
            ListOfVisibleColumns.AddRange(MyBase.TableVisibleColumns)
            ' Inserts the six columns at index 3, right after the first three base columns: for
            ' base columns A, B, C, D the result is A, B, C, the six tank columns, D. The base
            ' list needs at least three entries or InsertRange throws ArgumentOutOfRangeException.
            ListOfVisibleColumns.InsertRange(3, {
                "TankConstruction", "TankTreatment", "TankOutsideCovering", "TankMaxPressure", "TankMaxTemperature", "TankInsulation"
            })
            Return ListOfVisibleColumns
        End Get
    End Property

    Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            ' Unlike the table lists, this appends straight to the list object the base property
            ' returns rather than to a copy.
            Dim ListOfVisibleProperties As List(Of String) = MyBase.ModelVisibleProperties
            ListOfVisibleProperties.AddRange({
                "WATER_LT", "Height", "Diameter", "InsulationThickness", "KG"
            })
            ' Each port adds the same seven member paths in the same order, written as
            ' "Port.Member" strings. With both optional pairs on, 5 model fields plus 8 ports
            ' times 7 gives 33 + 28 = 61 appended entries; with both off, 5 plus 4 times 7 gives
            ' 33.
            ListOfVisibleProperties.AddRange({
                "Port_a1.Side", "Port_a1.Angle", "Port_a1.Height", "Port_a1.Z", "Port_a1.DNViewUnits", "Port_a1.DNViewValue", "Port_a1.ThreadType"
            })
            ListOfVisibleProperties.AddRange({
                "Port_a2.Side", "Port_a2.Angle", "Port_a2.Height", "Port_a2.Z", "Port_a2.DNViewUnits", "Port_a2.DNViewValue", "Port_a2.ThreadType"
            })
            ' Same condition as in ModelGroupProperties, so a port's grid group and its visible
            ' fields appear or vanish together.
            If IsPortPair_a3_a4 Then
                ListOfVisibleProperties.AddRange({
                    "Port_a3.Side", "Port_a3.Angle", "Port_a3.Height", "Port_a3.Z", "Port_a3.DNViewUnits", "Port_a3.DNViewValue", "Port_a3.ThreadType"
                })
                ListOfVisibleProperties.AddRange({
                    "Port_a4.Side", "Port_a4.Angle", "Port_a4.Height", "Port_a4.Z", "Port_a4.DNViewUnits", "Port_a4.DNViewValue", "Port_a4.ThreadType"
                })
            End If
            ListOfVisibleProperties.AddRange({
                "Port_b1.Side", "Port_b1.Angle", "Port_b1.Height", "Port_b1.Z", "Port_b1.DNViewUnits", "Port_b1.DNViewValue", "Port_b1.ThreadType"
            })
            ListOfVisibleProperties.AddRange({
                "Port_b2.Side", "Port_b2.Angle", "Port_b2.Height", "Port_b2.Z", "Port_b2.DNViewUnits", "Port_b2.DNViewValue", "Port_b2.ThreadType"
            })
            ' With the default True this adds the last 14 entries; ConnectionProperties keys off
            ' this same switch.
            If IsPortPair_b3_b4 Then
                ListOfVisibleProperties.AddRange({
                    "Port_b3.Side", "Port_b3.Angle", "Port_b3.Height", "Port_b3.Z", "Port_b3.DNViewUnits", "Port_b3.DNViewValue", "Port_b3.ThreadType"
                })
                ListOfVisibleProperties.AddRange({
                    "Port_b4.Side", "Port_b4.Angle", "Port_b4.Height", "Port_b4.Z", "Port_b4.DNViewUnits", "Port_b4.DNViewValue", "Port_b4.ThreadType"
                })
            End If
            Return ListOfVisibleProperties
        End Get
    End Property

    Public Overrides ReadOnly Property ModelGroupProperties As List(Of Triple(Of String, String(), Drawing.Color))
        Get
            ' Each entry is a group key, the property paths it holds and a background color; as
            ' with ModelVisibleProperties, entries go onto the list the base returns. Colors
            ' alternate MistyRose then Lavender within each port pair.
            Dim listOfGroups = MyBase.ModelGroupProperties
            ' The model group repeats the five model fields appended in ModelVisibleProperties,
            ' and each port group repeats that port's seven paths, so edits to one list have to be
            ' mirrored in the other.
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupModels", {"WATER_LT", "Height", "Diameter", "InsulationThickness", "KG"}, Drawing.Color.Azure))
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupBufferInlet1", {"Port_a1.Side", "Port_a1.Angle", "Port_a1.Height", "Port_a1.Z", "Port_a1.DNViewUnits", "Port_a1.DNViewValue", "Port_a1.ThreadType"}, Drawing.Color.MistyRose))
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupBufferOutlet1", {"Port_a2.Side", "Port_a2.Angle", "Port_a2.Height", "Port_a2.Z", "Port_a2.DNViewUnits", "Port_a2.DNViewValue", "Port_a2.ThreadType"}, Drawing.Color.Lavender))
            If IsPortPair_a3_a4 Then
                listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupBufferInlet2", {"Port_a3.Side", "Port_a3.Angle", "Port_a3.Height", "Port_a3.Z", "Port_a3.DNViewUnits", "Port_a3.DNViewValue", "Port_a3.ThreadType"}, Drawing.Color.MistyRose))
                listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupBufferOutlet2", {"Port_a4.Side", "Port_a4.Angle", "Port_a4.Height", "Port_a4.Z", "Port_a4.DNViewUnits", "Port_a4.DNViewValue", "Port_a4.ThreadType"}, Drawing.Color.Lavender))
            End If
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupBufferOutlet3", {"Port_b1.Side", "Port_b1.Angle", "Port_b1.Height", "Port_b1.Z", "Port_b1.DNViewUnits", "Port_b1.DNViewValue", "Port_b1.ThreadType"}, Drawing.Color.MistyRose))
            listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupBufferInlet3", {"Port_b2.Side", "Port_b2.Angle", "Port_b2.Height", "Port_b2.Z", "Port_b2.DNViewUnits", "Port_b2.DNViewValue", "Port_b2.ThreadType"}, Drawing.Color.Lavender))
            If IsPortPair_b3_b4 Then
                listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupBufferOutlet4", {"Port_b3.Side", "Port_b3.Angle", "Port_b3.Height", "Port_b3.Z", "Port_b3.DNViewUnits", "Port_b3.DNViewValue", "Port_b3.ThreadType"}, Drawing.Color.MistyRose))
                listOfGroups.Add(New Triple(Of String, String(), Drawing.Color)("GridGroupBufferInlet4", {"Port_b4.Side", "Port_b4.Angle", "Port_b4.Height", "Port_b4.Z", "Port_b4.DNViewUnits", "Port_b4.DNViewValue", "Port_b4.ThreadType"}, Drawing.Color.Lavender))
            End If
            Return listOfGroups
        End Get
    End Property

End Class
