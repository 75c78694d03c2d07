' Describes a table of pump models. Table-level settings live in typed data fields behind the
' public properties, and the Type value decides which properties and groups the grids show: fire
' pumps get drive and jockey settings, and every other kind gets the circulator settings. Each
' model's velocity list is padded to NoOfVelocities in two cases: when a model is added to
' _Models, through the AddedItem handler, and whenever NoOfVelocities is set. Panel keys and
' factory methods supply the UI panels, and Port1 and Port2 are exposed as connection properties.
Imports System.Data.SqlTypes
Imports VelmeMex.Piping.Products.UI
Imports VelmeMex.Products
Imports VelmeMex.Products.Validation
Imports VelmeMex.Products.UI
Imports VelmeMex.Drawings
Imports VelmeMex.Localization

Namespace Products

    Public Class PumpTable
        Inherits ModelTable
        Implements IModelWithConnections

#Region "Declarations"
        ''' <summary>
        ''' Numbered explicitly from 1, so the stored integer maps one to one onto these four
        ''' members.
        ''' </summary>
        Enum CirculatorPumpTypes
            WetRotorWithoutFrequencyConverter = 1
            WetRotorWithFrequencyConverter = 2
            InlineWithoutFrequencyConverter = 3
            InlineWithFrequencyConverter = 4
        End Enum

        ''' <summary>
        ''' Members take implicit values from 0 (Circulator) to 6 (Pool_Pump), and the integer in
        ''' _Type is cast straight onto them.
        ''' </summary>
        Enum Types
            Circulator
            PressureRise
            SewageLift
            FirePump
            ''' <summary>The heating products library's pump kinds, appended so stored values keep their numbers.</summary>
            Well_Pump
            Heating_Cooling_Pump
            Pool_Pump
        End Enum

        ''' <summary>
        ''' NotProvided is -1, so Electric is 0 and Diesel is 1.
        ''' </summary>
        Enum FirePumpDrive
            NotProvided = -1
            Electric
            Diesel
        End Enum

#End Region

        ''' <summary>
        ''' Each setting is kept in a VelmeMex.DataTypes wrapper, and the matching public property
        ''' reads or writes its Value, casting to an enum where needed.
        ''' </summary>
        Private _CirculatorPumpType As New VelmeMex.DataTypes.TInteger(1, "", "")
        Private _VariableSpeedFlag As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "Cat_Specific", , "Pumps_Variable_speed_flag", "")
        Private _NoOfVelocities As New VelmeMex.DataTypes.TInteger(4, "", "", 1, 4, 1)
        Private _NoOfPumps As New VelmeMex.DataTypes.TInteger(1, , , , , , "Pumps_No_of_Pumps", "")
        'General
        Private _Type As New VelmeMex.DataTypes.TInteger(, , , , , , "", "")
        'FirePump Specific
        Private _MainPumpDriveEnum As New VelmeMex.DataTypes.TInteger(, , , , , , "", "", True, "Cat_FirePumpsSpecific")
        Private _BackUpPumpDriveEnum As New VelmeMex.DataTypes.TInteger(1, , , , , , "", "", True, "Cat_FirePumpsSpecific")
        Private _JockeyPumpFlag As New VelmeMex.DataTypes.TBoolean(True, True, "", "", "Cat_FirePumpsSpecific", , "YesNo", "")


        ''' <summary>
        ''' Attaches PumpModelAdded so that any model added later gets enough velocity entries; both
        ''' constructors must attach it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddHandler _Models.AddedItem, AddressOf PumpModelAdded
        End Sub
        Private Sub PumpModelAdded(sender As IList(Of Model), item As Model)
            PopulateVelocities()
        End Sub

        ''' <summary>
        ''' For fire pumps, setting NoOfVelocities here runs PopulateVelocities before the handler
        ''' is attached, so it only pads models already in the collection.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal pumpType As Types)
            MyBase.New(Name)
            Me.Type = pumpType
            If pumpType = Types.FirePump Then
                NoOfVelocities = 1
                DimensionDrawing = "pictures\products\dimension_drawing_pumpsets_generic.png"
                Me.Standards = "ΕΛΟΤ EN 12845"
            End If
            AddHandler _Models.AddedItem, AddressOf PumpModelAdded
        End Sub

        Public Property Type As Types
            Get
                ' The cast does not check range, so a stored value with no named member still
                ' reaches Select Case and falls into the Case Else branches below.
                Return CType(_Type.Value, Types)
            End Get
            Set(value As Types)
                _Type.Value = value
            End Set
        End Property
        Public Property CirculatorPumpType As CirculatorPumpTypes
            Get
                Return CType(_CirculatorPumpType.Value, CirculatorPumpTypes)
            End Get
            Set(value As CirculatorPumpTypes)
                _CirculatorPumpType.Value = value
            End Set
        End Property

        Public Property MainPumpDriveEnum As FirePumpDrive
            Get
                Return CType(_MainPumpDriveEnum.Value, FirePumpDrive)
            End Get
            Set(value As FirePumpDrive)
                _MainPumpDriveEnum.Value = value
            End Set
        End Property

        Public Property BackUpPumpDriveEnum As FirePumpDrive
            Get
                Return CType(_BackUpPumpDriveEnum.Value, FirePumpDrive)
            End Get
            Set(value As FirePumpDrive)
                _BackUpPumpDriveEnum.Value = value
            End Set
        End Property
        Public Property VariableSpeedFlag As Boolean
            Get
                Return _VariableSpeedFlag.Value
            End Get
            Set(value As Boolean)
                _VariableSpeedFlag.Value = value
            End Set
        End Property

        Public Property JockeyPumpFlag As Boolean
            Get
                Return _JockeyPumpFlag.Value
            End Get
            Set(value As Boolean)
                _JockeyPumpFlag.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The setter stores the count and then pads every model at once. Lowering the count never
        ''' removes entries.
        ''' </summary>
        Public Property NoOfVelocities As Integer
            Get
                Return _NoOfVelocities.Value
            End Get
            Set(value As Integer)
                _NoOfVelocities.Value = value
                PopulateVelocities()
            End Set
        End Property

        Public Property NoOfPumps As Integer
            Get
                Return _NoOfPumps.Value
            End Get
            Set(value As Integer)
                _NoOfPumps.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Builds a fresh list from the base entries and then appends by type. Well,
        ''' heating/cooling and pool pumps share the Case Else branch with circulators.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties As Generic.List(Of String)
            Get
                Dim res = New List(Of String)
                res.AddRange(MyBase.TableVisibleProperties)
                Select Case Type
                    Case Types.FirePump
                        res.AddRange({"MainPumpDriveEnum", "BackupPumpDriveEnum", "JockeyPumpFlag"})
                    Case Else ''Types.PressureRise, Types.SewageLift, Types.Circulator
                        res.AddRange({"CirculatorPumpType", "VariableSpeedFlag", "NoOfVelocities", "NoOfPumps"})
                End Select
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Inserts straight into the list returned by the base property at index 3, so InsertRange
        ''' throws unless that list already holds at least three entries. The type-specific columns
        ''' land after the first three base columns.
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties As Generic.List(Of String)
            Get
                Dim res = MyBase.ModelVisibleProperties
                Select Case Type
                    Case Types.FirePump
                        res.InsertRange(3, {"ImpellerDiameter", "MainPump_kW", "MainPump_HP", "Port1.DNViewValue", "Port1.DNViewUnits", "Port2.DNViewValue", "Port2.DNViewUnits", "DIM_L0", "DIM_L1", "DIM_L2", "DIM_L3", "DIM_L4", "KG"})
                    Case Else
                        res.InsertRange(3, {"Port1.DNViewValue", "Port1.DNViewUnits", "DIM_L0", "DIM_L1", "DIM_L2", "DIM_L3", "DIM_L4", "KG", "BOX_W", "BOX_H", "BOX_D", "MOTOR_CAPACITOR", "VOLTAGE", "FREQUENCY", "PHASES"})
                End Select
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Sequential inserts at 1, 2, 3 and 4 leave the new groups in that order right after the
        ''' first base group and push the remaining base groups behind them. The base list needs at
        ''' least one entry for Insert(1) to succeed.
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties As Generic.List(Of VelmeMex.TSystem.Triple(Of String, String(), System.Drawing.Color))
            Get
                Dim res As List(Of VelmeMex.TSystem.Triple(Of String, String(), System.Drawing.Color)) = MyBase.ModelGroupProperties
                Select Case Type
                    Case Types.FirePump
                        res.Insert(1, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupMainPump", {"ImpellerDiameter", "MainPump_kW", "MainPump_HP"}, System.Drawing.Color.LightYellow))
                        res.Insert(2, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupSuction", {"Port1.DNViewValue", "Port1.DNViewUnits"}, System.Drawing.Color.AntiqueWhite))
                        res.Insert(3, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupDischarge", {"Port2.DNViewValue", "Port2.DNViewUnits"}, System.Drawing.Color.LightYellow))
                        res.Insert(4, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupDimensions", {"DIM_L0", "DIM_L1", "DIM_L2", "DIM_L3", "DIM_L4", "KG"}, System.Drawing.Color.AntiqueWhite))
                    Case Else
                        res.Insert(1, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupDimensions", {"Port1.DNViewValue", "Port1.DNViewUnits", "DIM_L0", "DIM_L1", "DIM_L2", "DIM_L3", "DIM_L4", "KG"}, System.Drawing.Color.AntiqueWhite))
                        res.Insert(2, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupConnectionBox", {"BOX_W", "BOX_H", "BOX_D"}, System.Drawing.Color.AntiqueWhite))
                        res.Insert(3, New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupMotor", {"PHASES", "VOLTAGE", "FREQUENCY", "MOTOR_CAPACITOR"}, System.Drawing.Color.LightYellow))
                End Select
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Returns the panel class name, which must match the type GetModelMainPanel creates.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                Return GetType(pnlPipingModels).Name
            End Get
        End Property
        Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
            Dim res As pnlPipingModels = New pnlPipingModels(pnl)
            Return res
        End Function

        ''' <summary>
        ''' The only key offered is the pump-specific panel's class name, which GetModelPanel
        ''' recognises.
        ''' </summary>
        Public Overrides ReadOnly Property ModelPanelKeys As String()
            Get
                Return New String() {GetType(UI.pnlPumpModelSpecific).Name}
            End Get
        End Property
        ''' <summary>
        ''' Any key other than that name falls through to Nothing.
        ''' </summary>
        Public Overrides Function GetModelPanel(key As String, unitSystem As Global.VelmeMex.Units, language As String) As IModelSpecificPanel
            Select Case key
                Case GetType(UI.pnlPumpModelSpecific).Name
                    Return New UI.pnlPumpModelSpecific(unitSystem, language)
            End Select
            Return Nothing
        End Function


        ''' <summary>
        ''' Adds NoOfVelocities minus the current count of blank VelocityData entries to each model.
        ''' For example, with NoOfVelocities 4, a model holding 1 entry gets 3 new ones. A model
        ''' holding 5 entries gives vals = -1, so the inner loop does not run.
        ''' </summary>
        Private Sub PopulateVelocities()
            For Each pumpModel As PumpModel In Models
                Dim vals As Integer = NoOfVelocities - pumpModel.Velocities.Count
                For i As Integer = 1 To vals
                    pumpModel.Velocities.Add(New PumpModel.VelocityData)
                Next
            Next
        End Sub

        ''' <summary>
        ''' These names match the Port1 and Port2 paths used in the grid property lists above.
        ''' </summary>
        Public ReadOnly Property ConnectionProperties As String() Implements IModelWithConnections.ConnectionProperties
            Get
                Return {"Port1", "Port2"}
            End Get
        End Property
    End Class
End Namespace
