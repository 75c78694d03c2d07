Imports VelmeMex.DataTypes
Imports VelmeMex.Imaging
Imports VelmeMex.Products
Imports VelmeMex.Tests
Imports System.Windows.Forms

Namespace Products

    ''' <summary>
    ''' Data shared by a whole table of inverter models: DC input limit, AC output values,
    ''' protective devices, topology and the drawing block. It also lists which columns the table
    ''' and model grids show and how model columns are grouped.
    ''' </summary>
    Public Class PVInverterTable
        Inherits ModelTable

#Region "Constructors"

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(Name As String)
            MyBase.New(Name)
        End Sub
#End Region

#Region "Properties"

        ''' <summary>
        ''' Unit code 4001 is the same one BatteryModel uses for its DC voltages.
        ''' </summary>
        Private _MaxDCVoltage As New TDoubleU(1000, 4001, "Vdc,max", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Input_DC", SchemaInfo.PropType.Numeric, False, "") '"Μέγιστη τάση εισόδου συνεχούς [V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"

        ''' <summary>
        ''' Both AC values are held as text with no unit code, unlike MaxDCVoltage, so they are
        ''' shown exactly as entered.
        ''' </summary>
        Private _ACVoltageRange As New TString("160 - 280 V", True, "", "", "Cat_Output_AC", SchemaInfo.PropType.Text, "") '"Εύρος τάσης εναλλασσόμενου [V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        Private _ACRatedFrequencyAndVoltage As New TString("50 Hz / 230 V", True, "", "", "Cat_Output_AC", SchemaInfo.PropType.Text, "") '"Ονομαστική συχνότητα και τάση εναλλασσόμενου[Hz / V] ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        ''' <summary>
        ''' Booleans shown as drop-downs take their choices from the "YesNo" list. The first
        ''' argument is the default.
        ''' </summary>
        Private _IsHybrid As New TBoolean(False, True, "", "", "Cat_Basic_Data", SchemaInfo.PropType.DropDown, "YesNo", "") '"Είναι υβριδικός? ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή dropdown format - Values are retured from UI.Choices() ?Tooltip ?Τιμή για εμφάνιση"
        ''' <summary>
        ''' Default is Transformerless (1). The field is a TInteger, so the enum default is kept as
        ''' its integer value.
        ''' </summary>
        Private _Topology As New TInteger(Topologies.Transformerless, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Basic_Data", SchemaInfo.PropType.Numeric, "") '"Τοπολογία - Με / Χωρίς Μετασχηματιστή ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή dropdown format - Values are retured from UI.Choices() ?Tooltip ?Τιμή για εμφάνιση"
        ''' <summary>
        ''' The range arguments are Decimal.MinValue and Decimal.MaxValue, so no narrower bound is
        ''' set on the number of phases.
        ''' </summary>
        Private _Phases As New TInteger(3, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Basic_Data", SchemaInfo.PropType.Numeric, "") '"Αριθμός φάσεων ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση"
        Private _DegreeOfProtection As New TString("IP65", True, "", "", "Cat_Basic_Data", SchemaInfo.PropType.Text, "") '"Σχέση Βαθμού Προστασίας ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση Εξαρτάται και από το KD
        Private _ClimaticCategory As New TString("4K4H", True, "", "", "Cat_Basic_Data", SchemaInfo.PropType.Text, "") '"Κλιματική Κατηγορία ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση

        Private _DCDisconnectionDevice As New TBoolean(True, True, "", "", "Cat_Protective_Devices", SchemaInfo.PropType.DropDown, "YesNo", "") '"DC Disconnection Device ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή dropdown format - Values are retured from UI.Choices() ?Tooltip ?Τιμή για εμφάνιση"
        Private _ACDisconnectionDevice As New TBoolean(True, True, "", "", "Cat_Protective_Devices", SchemaInfo.PropType.DropDown, "YesNo", "") '"AC Disconnection Device ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή dropdown format - Values are retured from UI.Choices() ?Tooltip ?Τιμή για εμφάνιση"
        Private _GroundFaultMonitoring As New TBoolean(True, True, "", "", "Cat_Protective_Devices", SchemaInfo.PropType.DropDown, "YesNo", "") '"Ground Fault Monitoring ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή dropdown format - Values are retured from UI.Choices() ?Tooltip ?Τιμή για εμφάνιση"
        Private _GridMonitoring As New TBoolean(True, True, "", "", "Cat_Protective_Devices", SchemaInfo.PropType.DropDown, "YesNo", "") '"Grid Monitoring ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή dropdown format - Values are retured from UI.Choices() ?Tooltip ?Τιμή για εμφάνιση"

        Private _BlockIEC As New TString("UPS3P1L_I.dwg", True, "", "", "Cat_Specific", SchemaInfo.PropType.Text, "") '"Block IEC ?Τιμή για εμφάνιση ?Μονάδα ?Μορφή ?Tooltip ?Τιμή για εμφάνιση Επιλέγεται από το σύνολο των block που έχουν μορφή UPS1p_I, UPS1p_O, UPS3p_I, UPS3p_O. Το _I για Input και το _Ο για Output αντίστοιχα. Το 3p - 1p αφορά ΜΟΝΑΧΑ την είσοδο και προλαμβάνει άχρηστους κατηγοριοποιημένους πίνακες, για προφανείς λόγους.

        ''' <summary>
        ''' Topology is stored through _Topology as a plain integer, so renumbering these members
        ''' changes how stored values are read.
        ''' </summary>
        Public Enum Topologies
            Transformerless = 1
            TransformerIsolated = 2
        End Enum

        Public Property MaxDCVoltage() As Double
            Get
                Return _MaxDCVoltage.Value
            End Get
            Set(ByVal value As Double)
                _MaxDCVoltage.Value = value
            End Set
        End Property


        Public Property ACDisconnectionDevice() As Boolean
            Get
                Return _ACDisconnectionDevice.Value
            End Get
            Set(ByVal value As Boolean)
                _ACDisconnectionDevice.Value = value
            End Set
        End Property

        Public Property DCDisconnectionDevice() As Boolean
            Get
                Return _DCDisconnectionDevice.Value
            End Get
            Set(ByVal value As Boolean)
                _DCDisconnectionDevice.Value = value
            End Set
        End Property

        Public Property GroundFaultMonitoring() As Boolean
            Get
                Return _GroundFaultMonitoring.Value
            End Get
            Set(ByVal value As Boolean)
                _GroundFaultMonitoring.Value = value
            End Set
        End Property

        Public Property GridMonitoring() As Boolean
            Get
                Return _GridMonitoring.Value
            End Get
            Set(ByVal value As Boolean)
                _GridMonitoring.Value = value
            End Set
        End Property

        Public Property IsHybrid() As Boolean
            Get
                Return _IsHybrid.Value
            End Get
            Set(ByVal value As Boolean)
                _IsHybrid.Value = value
            End Set
        End Property

        Public Property Topology() As Topologies
            Get
                ' CType does not check the integer: a stored value other than 1 or 2 comes back as
                ' an undefined Topologies value.
                Return CType(_Topology.Value, Topologies)
            End Get
            Set(ByVal value As Topologies)
                _Topology.Value = value
            End Set
        End Property

        Public Property ACVoltageRange() As String
            Get
                Return _ACVoltageRange.Value
            End Get
            Set(ByVal value As String)
                _ACVoltageRange.Value = value
            End Set
        End Property

        Public Property ACRatedFrequencyAndVoltage() As String
            Get
                Return _ACRatedFrequencyAndVoltage.Value
            End Get
            Set(ByVal value As String)
                _ACRatedFrequencyAndVoltage.Value = value
            End Set
        End Property

        Public Property DegreeOfProtection() As String
            Get
                Return _DegreeOfProtection.Value
            End Get
            Set(ByVal value As String)
                _DegreeOfProtection.Value = value
            End Set
        End Property

        Public Property ClimaticCategory() As String
            Get
                Return _ClimaticCategory.Value
            End Get
            Set(ByVal value As String)
                _ClimaticCategory.Value = value
            End Set
        End Property

        Public Property Phases() As Integer
            Get
                Return _Phases.Value
            End Get
            Set(ByVal value As Integer)
                _Phases.Value = value
            End Set
        End Property

        Public Property BlockIEC() As String
            Get
                Return _BlockIEC.Value
            End Get
            Set(ByVal value As String)
                _BlockIEC.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Table grid columns: the base columns come first, then these thirteen in this order. The
        ''' names are the property names declared above.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties() As List(Of String)
            Get
                Dim l = New List(Of String)
                l.AddRange(MyBase.TableVisibleProperties)
                l.AddRange({
                           "MaxDCVoltage",
                            "BlockIEC",
                            "IsHybrid",
                            "ACVoltageRange",
                            "ACRatedFrequencyAndVoltage",
                            "ACDisconnectionDevice",
                            "DCDisconnectionDevice",
                            "GroundFaultMonitoring",
                            "GridMonitoring",
                            "Topology",
                            "Phases",
                            "DegreeOfProtection",
                            "ClimaticCategory"
                           })
                Return l
            End Get
        End Property

        ''' <summary>
        ''' Inserts the inverter columns at index 3 of the list MyBase returns, so the base's first
        ''' three columns stay in front. The base list must hold at least three entries, or
        ''' InsertRange throws.
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties() As List(Of String)
            Get
                Dim l As List(Of String) = MyBase.ModelVisibleProperties
                l.InsertRange(3, {
                               "P_dcr",
                               "NumberOfMPPTs",
                               "InputsPerMPPT",
                               "V_dcr",
                               "V_MPPT_min",
                               "V_MPPT_max",
                               "V_start",
                               "P_MPPT_max",
                               "I_MPPT_max",
                               "I_MPPT_scmax",
                               "P_acr",
                               "Smax",
                               "I_AC_max",
                               "V_acr",
                               "Efficiency",
                               "Length",
                               "Depth",
                               "Height",
                               "Weight"
                            })
                Return l
            End Get
        End Property

        ''' <summary>
        ''' Each entry is a header key, the property names under it and the header colour. The
        ''' dimension group lists Height, Length, Depth, while ModelVisibleProperties orders them
        ''' Length, Depth, Height.
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties() As List(Of VelmeMex.TSystem.Triple(Of String, String(), Color))
            Get
                Dim l As New List(Of TSystem.Triple(Of String, String(), Color))

                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupModels", New String() {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, Color.Azure))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupInputDC", New String() {"P_dcr", "NumberOfMPPTs", "InputsPerMPPT", "V_dcr", "V_MPPT_min", "V_MPPT_max", "V_start", "P_MPPT_max", "I_MPPT_max", "I_MPPT_scmax"}, Color.Lavender))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupOutputAC", New String() {"P_acr", "Smax", "I_AC_max", "V_acr", "Efficiency"}, Color.AntiqueWhite))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupDimensions", New String() {"Height", "Length", "Depth", "Weight"}, Color.WhiteSmoke))

                Return l

            End Get
        End Property

        ''' <summary>
        ''' The key is the panel's type name, the same type GetModelMainPanel creates, so renaming
        ''' that class changes the key.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                Return GetType(UI.pnlElectricalModels).Name
            End Get
        End Property

        ''' <summary>
        ''' A new panel is built on every call; nothing is cached here.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
            Return New UI.pnlElectricalModels(pnl)
        End Function
#End Region

    End Class

End Namespace
