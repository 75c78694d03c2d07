' Describes the battery product table: a ModelTable whose catalogue properties each wrap a typed
' backing field holding a default and a category tag, plus schema overrides that tell the shared
' grid and panel code which columns to show. Table columns are appended after the base list, model
' columns are spliced in at position 3, and the same model names are split into four coloured
' groups. The main panel key and the panel factory both point at pnlElectricalModels.
Imports VelmeMex.DataTypes
Imports VelmeMex.Products

Namespace Products

    Public Class BatteryTable

        Inherits ModelTable

#Region "Constructors"

        ''' <summary>
        ''' Both constructors only forward to ModelTable; field initializers run right after the
        ''' base constructor, so each new table starts with the defaults below.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Name As String)
            MyBase.New(Name)
        End Sub

#End Region

#Region "Properties"

#Region "Cat_Basic_Data"

        Public Enum BatteryCellTechnology As Integer
            LithiumIronPhosphate = 1
        End Enum

        Public Property BatteryCellType As BatteryCellTechnology
            Get
                ' CType from Integer does no range check, so a stored number with no enum member
                ' comes back as an undefined value rather than an error.
                Return CType(_BatteryCellType.Value, BatteryCellTechnology)
            End Get
            Set(value As BatteryCellTechnology)
                _BatteryCellType.Value = value
            End Set
        End Property

        Private _OperatingTemperature As New TString("-10 C to +50C", True, , , "Cat_Basic_Data")
        Public Property OperatingTemperature() As String
            Get
                Return _OperatingTemperature.Value
            End Get
            Set(ByVal value As String)
                _OperatingTemperature.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Declared below the property that reads it, which does no harm because initializers run
        ''' before any property can be used.
        ''' </summary>
        Private _BatteryCellType As New TInteger(BatteryCellTechnology.LithiumIronPhosphate, , , , , , , , True, "Cat_Basic_Data")

        Public Enum CommunicationTechnology As Integer
            CAN_RS485 = 1
        End Enum

        Public Property Communication As CommunicationTechnology
            Get
                Return CType(_Communication.Value, CommunicationTechnology)
            End Get
            Set(value As CommunicationTechnology)
                _Communication.Value = value
            End Set
        End Property

        Private _Communication As New TInteger(CommunicationTechnology.CAN_RS485, , , , , , , , True, "Cat_Basic_Data")

        Private _DegreeOfProtection As New TString("IP65", True, , , "Cat_Basic_Data")
        Public Property DegreeOfProtection() As String
            Get
                Return _DegreeOfProtection.Value
            End Get
            Set(ByVal value As String)
                _DegreeOfProtection.Value = value
            End Set
        End Property

        Private _Warranty_Years As New TInteger(10, , , , , , , , True, "Cat_Basic_Data")
        Public Property Warranty_Years() As Integer
            Get
                Return _Warranty_Years.Value
            End Get
            Set(ByVal value As Integer)
                _Warranty_Years.Value = value
            End Set
        End Property

#End Region

#Region "Cat_Specific"

        ''' <summary>
        ''' The only field tagged Cat_Specific here; its default is a drawing file name.
        ''' </summary>
        Private _BlockIEC As New TString("UPS3P1L_I.dwg", True, , , "Cat_Specific")
        Public Property BlockIEC() As String
            Get
                Return _BlockIEC.Value
            End Get
            Set(ByVal value As String)
                _BlockIEC.Value = value
            End Set
        End Property

#End Region

#Region "Schema. Public properties "

        Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
            Get
                ' A new list is built on each call: the base names come first, then these five are
                ' appended in this order.
                Dim l As New List(Of String)
                l.AddRange(MyBase.TableVisibleProperties)
                l.AddRange(New String() {
                           "OperatingTemperature", "BatteryCellType", "Communication", "DegreeOfProtection",
                           "Warranty_Years"})
                Return l
            End Get
        End Property

        Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
            Get
                Dim l As List(Of String) = MyBase.ModelVisibleProperties
                ' InsertRange edits the list the base returned in place and needs at least three
                ' entries, or it throws ArgumentOutOfRangeException; for example, a base list A,
                ' B, C, D becomes A, B, C, NumberOfModules … Weight, D.
                l.InsertRange(3, New String() {
                              "NumberOfModules", "Capacity", "OutputCurrent_max", "PeakOutputCurrent", "RatedVoltage",
                              "VoltageRange_min", "VoltageRange_max",
                              "Height", "Length", "Depth", "Weight"})
                Return l
            End Get
        End Property

        Public Overrides ReadOnly Property ModelGroupProperties _
            As List(Of TSystem.Triple(Of String, String(), Color))
            Get
                ' Each triple is a group key, its property names and a colour; the last three
                ' groups reuse exactly the eleven names inserted by ModelVisibleProperties, split
                ' 5, 2 and 4.
                Dim l As New List(Of TSystem.Triple(Of String, String(), Color))

                l.Add(New TSystem.Triple(Of String, String(), Color)(
                          "GridGroupModels", New String() {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, Color.Azure))

                l.Add(New TSystem.Triple(Of String, String(), Color)(
                          "GridGroupOutputDC", New String() {"NumberOfModules", "Capacity", "OutputCurrent_max", "PeakOutputCurrent", "RatedVoltage"}, Color.Lavender))

                l.Add(New TSystem.Triple(Of String, String(), Color)(
                          "GridGroupVoltageRange", New String() {"VoltageRange_min", "VoltageRange_max"}, Color.AntiqueWhite))

                l.Add(New TSystem.Triple(Of String, String(), Color)(
                          "GridGroupDimensions", New String() {"Height", "Length", "Depth", "Weight"}, Color.WhiteSmoke))
                Return l
            End Get
        End Property

        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                ' Uses the type name of the panel class that GetModelMainPanel builds, so changing
                ' the panel means changing both.
                Return GetType(UI.pnlElectricalModels).Name
            End Get
        End Property

#End Region

#Region "Methods"

        Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
            Return New UI.pnlElectricalModels(pnl)
        End Function

#End Region

#End Region

    End Class

End Namespace
