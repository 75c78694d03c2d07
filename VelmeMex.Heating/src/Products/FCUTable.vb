' Holds the table-level settings of a family of FCU products: unit type, installation, pipe
' system, air intake and outlet, plenum box, rating test conditions, and plenum geometry and
' colors. Each setting is kept in a wrapped property object and exposed through a typed property.
' The grid-layout overrides read these settings to decide which property names each product grid
' shows and how model columns are grouped and colored. The rating-condition choices also drive the
' two Friend methods, which overwrite rated water temperatures passed in by reference. Nothing
' here needs a call order; every list is rebuilt from the current settings each time it is read.
Imports VD = VectorDraw.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Math
Imports VelmeMex.Math.Util

Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.TOperatingSystem.TFile
Imports VelmeMex.TSystem.TLog

Imports VelmeMex.Piping
Imports VelmeMex.Piping.Products

Imports VelmeMex.Physics
Imports VelmeMex.Physics.TConstants
Imports VelmeMex.Physics.TEnumerations

Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.Data.DAL
Imports VelmeMex.Localization


Imports VelmeMex.Products

Namespace Products

   ''' <summary>
   ''' A table of FCU models. Its settings apply to every model row, and its overrides give the base
   ''' ModelTable the property names and column groups for those rows. It also lists the connection
   ''' properties that IModelWithConnections asks for.
   ''' </summary>
   Public Class FCUTable
      Inherits ModelTable
      Implements IModelWithConnections

#Region "Private Props - Flags associated to (Legacy) Properties"
      ''' <summary>
      ''' Each setting is a ReadOnly wrapper object. The reference never changes, but its Value is
      ''' read and written through the public properties below. The category string passed to each
      ''' wrapper ("Cat_Specific", "Cat_RatingTestsConditions", "Cat_PlenumBox") groups related
      ''' settings together.
      ''' </summary>
      Private ReadOnly _FCUType As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", PropType.FlagLookUp_Table)
      Private ReadOnly _FCUInstallation As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", PropType.FlagLookUp_Table)

      Private ReadOnly _FCUPipeSystem As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", PropType.FlagLookUp_Table)
      Private ReadOnly _AirIntake As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", PropType.FlagLookUp_Table)
      Private ReadOnly _AirOutlet As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Specific", PropType.FlagLookUp_Table)

      Private ReadOnly _HasPlenumBox As New TBoolean(False, True, "", "", "Cat_Specific", PropType.YesNo_Table, "YesNo")
      Private ReadOnly _CoolingRatingConditions1 As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_RatingTestsConditions", PropType.FlagLookUp_Table)
      ''' <summary>
      ''' The second cooling condition starts from a different constructor argument than the first.
      ''' The text and grid-group code below treats the two slots independently.
      ''' </summary>
      Private ReadOnly _CoolingRatingConditions2 As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_RatingTestsConditions", PropType.FlagLookUp_Table)
      Private ReadOnly _HeatingRatingConditions1 As New TInteger(2, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_RatingTestsConditions", PropType.FlagLookUp_Table)
      Private ReadOnly _HeatingRatingConditions2 As New TInteger(3, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_RatingTestsConditions", PropType.FlagLookUp_Table)

      ''' <summary>
      ''' This value is stored as an integer and only cast to the ModelConnection.Alum_Spiral_OD
      ''' enum in PlenumSpigotDiameter.
      ''' </summary>
      Private ReadOnly _PlenumSpigotDiameter As TInteger = New TInteger(180, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox", PropType.FlagLookUp_Table)
      ''' <summary>
      ''' The inlet and outlet plenum heights use the length wrapper TDoubleU, so they are exposed
      ''' as Double rather than as an enum.
      ''' </summary>
      Private ReadOnly _PlenumInletHeight As New TDoubleU(96.0, 2001, "H1", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox", PropType.Length)
      Private ReadOnly _PlenumInletColor As New TColor(Drawing.Color.GreenYellow, True, "", "", "Cat_PlenumBox", PropType.Color)
      Private ReadOnly _SpigotInletColor As New TColor(Drawing.Color.Green, True, "", "", "Cat_PlenumBox", PropType.Color)
      Private ReadOnly _PlenumOutletHeight As New TDoubleU(96.0, 2001, "H2", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox", PropType.Length)
      Private ReadOnly _PlenumOutletColor As New TColor(Drawing.Color.Blue, True, "", "", "Cat_PlenumBox", PropType.Color)
      Private ReadOnly _SpigotOutletColor As New TColor(Drawing.Color.BlueViolet, True, "", "", "Cat_PlenumBox", PropType.Color)
#End Region

#Region "Creation"
      ''' <summary>
      ''' Both constructors only pass through to ModelTable. Every wrapper field above is already
      ''' initialised before any property is read.
      ''' </summary>
      Public Sub New()
         MyBase.New()
      End Sub

      Public Sub New(Name As String)
         MyBase.New(Name)
      End Sub

#End Region

#Region "Props - Flags associated to (Legacy) Properties"
      ''' <summary>
      ''' The enum properties convert the stored integer with CType, which does not check the range.
      ''' An integer outside the enum comes back as an undefined enum value, and the Text properties
      ''' then show "-" for it.
      ''' </summary>
      Public Property FCUType As FCUVersion
         Get
            Return CType(_FCUType.Value, FCUVersion)
         End Get
         Set(value As FCUVersion)
            _FCUType.Value = value
         End Set
      End Property
      Public Property FCUInstallation As FCUInstallationMode
         Get
            Return CType(_FCUInstallation.Value, FCUInstallationMode)
         End Get
         Set(value As FCUInstallationMode)
            _FCUInstallation.Value = value
         End Set
      End Property
      Public Property HasPlenumBox As Boolean
         Get
            Return _HasPlenumBox.Value
         End Get
         Set(value As Boolean)
            _HasPlenumBox.Value = value
         End Set
      End Property
      Public Property FCUPipeSystem As FCUPipeConnection
         Get
            Return CType(_FCUPipeSystem.Value, FCUPipeConnection)
         End Get
         Set(value As FCUPipeConnection)
            _FCUPipeSystem.Value = value
         End Set
      End Property
      Public Property AirIntake As AirIntakeLocation
         Get
            Return CType(_AirIntake.Value, AirIntakeLocation)
         End Get
         Set(value As AirIntakeLocation)
            _AirIntake.Value = value
         End Set
      End Property
      Public Property AirOutlet As AirOutletLocation
         Get
            Return CType(_AirOutlet.Value, AirOutletLocation)
         End Get
         Set(value As AirOutletLocation)
            _AirOutlet.Value = value
         End Set
      End Property

      ''' <summary>
      ''' When the Version is "RecessMounting" (for ceiling recess mounting) then it may or not have a Plenum Box
      ''' </summary>
      Public ReadOnly Property IsDuctedUnit As Boolean
         Get
            ' True only when the type is RecessMounting and a plenum box is set. Another type with
            ' HasPlenumBox = True gives False.
            Return Me.FCUType = FCUVersion.RecessMounting AndAlso Me.HasPlenumBox
         End Get
      End Property


      Public Property HeatingRatingConditions1 As RatingConditionForHeatingTests
         Get
            Return CType(_HeatingRatingConditions1.Value, RatingConditionForHeatingTests)
         End Get
         Set(value As RatingConditionForHeatingTests)
            _HeatingRatingConditions1.Value = value
         End Set
      End Property
      ''' <summary>
      ''' Maps the first heating condition to a long label. Any value without a Case, such as
      ''' NotDefined, falls through and keeps the default "-".
      ''' </summary>
      Public ReadOnly Property HeatingRatingConditions1Text As String
         Get
            Dim text As String = "-"
            Select Case Me.HeatingRatingConditions1
               Case RatingConditionForHeatingTests.Tw_50_45_Ta_20
                  text = "Tw=50/45°C, Ta=20°C"
               Case RatingConditionForHeatingTests.Tw_45_40_Ta_20
                  text = "Tw=45/40°C, Ta=20°C"
               Case RatingConditionForHeatingTests.Tw_70_60_Ta_20
                  text = "Tw=70/60°C, Ta=20°C"
            End Select
            Return text
         End Get
      End Property
      ''' <summary>
      ''' Gives the same mapping as HeatingRatingConditions1Text but keeps only the water
      ''' temperatures, e.g. Tw_70_60_Ta_20 gives "70/60°C".
      ''' </summary>
      Public ReadOnly Property HeatingRatingConditions1TextShort As String
         Get
            Dim text As String = "-"
            Select Case Me.HeatingRatingConditions1
               Case RatingConditionForHeatingTests.Tw_50_45_Ta_20
                  text = "50/45°C"
               Case RatingConditionForHeatingTests.Tw_45_40_Ta_20
                  text = "45/40°C"
               Case RatingConditionForHeatingTests.Tw_70_60_Ta_20
                  text = "70/60°C"
            End Select
            Return text
         End Get
      End Property
      ''' <summary>
      ''' Uses the same three labels as the first heating condition but reads the second slot.
      ''' Unlisted values give "-".
      ''' </summary>
      Public ReadOnly Property HeatingRatingConditions2Text As String
         Get
            Dim text As String = "-"
            Select Case Me.HeatingRatingConditions2
               Case RatingConditionForHeatingTests.Tw_50_45_Ta_20
                  text = "Tw=50/45°C, Ta=20°C"
               Case RatingConditionForHeatingTests.Tw_45_40_Ta_20
                  text = "Tw=45/40°C, Ta=20°C"
               Case RatingConditionForHeatingTests.Tw_70_60_Ta_20
                  text = "Tw=70/60°C, Ta=20°C"
            End Select
            Return text
         End Get
      End Property
      Public Property HeatingRatingConditions2 As RatingConditionForHeatingTests
         Get
            Return CType(_HeatingRatingConditions2.Value, RatingConditionForHeatingTests)
         End Get
         Set(value As RatingConditionForHeatingTests)
            _HeatingRatingConditions2.Value = value
         End Set
      End Property
      ''' <summary>
      ''' Overwrites the caller's rated water temperatures based on the heating conditions. x1
      ''' changes only when the first condition is 45/40, and x2 changes only when the second is
      ''' NotDefined. Any other combination returns both values unchanged.
      ''' </summary>
      Friend Sub ConfirmHeatingRatedWaterTemperatures(ByRef x1 As Double, ByRef x2 As Double)
         If HeatingRatingConditions1 = RatingConditionForHeatingTests.Tw_45_40_Ta_20 Then x1 = 45.0
         ' Runs after x1 may have been replaced, so x2 copies the updated value. Example: x1=50,
         ' x2=70, condition 1 Tw_45_40_Ta_20, condition 2 NotDefined gives x1=45 and x2=45.
         If HeatingRatingConditions2 = RatingConditionForHeatingTests.NotDefined Then x2 = x1
      End Sub

      Public Property CoolingRatingConditions1 As RatingConditionForCoolingTests
         Get
            Return CType(_CoolingRatingConditions1.Value, RatingConditionForCoolingTests)
         End Get
         Set(value As RatingConditionForCoolingTests)
            _CoolingRatingConditions1.Value = value
         End Set
      End Property
      ''' <summary>
      ''' Same pattern as the heating labels: three cooling conditions get a long label, and
      ''' everything else returns "-".
      ''' </summary>
      Public ReadOnly Property CoolingRatingConditions1Text As String
         Get
            Dim text As String = "-"
            Select Case Me.CoolingRatingConditions1
               Case RatingConditionForCoolingTests.Tw_7_12_Ta_27_19
                  text = "Tw=7/12°C, Ta=27/19°C"
               Case RatingConditionForCoolingTests.Tw_10_15_Ta_27_19
                  text = "Tw=10/15°C, Ta=27/19°C"
               Case RatingConditionForCoolingTests.Tw_14_18_Ta_27_19
                  text = "Tw=14/18°C, Ta=27/19°C"
            End Select
            Return text
         End Get
      End Property
      ''' <summary>
      ''' Short form of the first cooling condition, e.g. Tw_10_15_Ta_27_19 gives "10/15°C".
      ''' </summary>
      Public ReadOnly Property CoolingRatingConditions1TextShort As String
         Get
            Dim text As String = "-"
            Select Case Me.CoolingRatingConditions1
               Case RatingConditionForCoolingTests.Tw_7_12_Ta_27_19
                  text = "7/12°C"
               Case RatingConditionForCoolingTests.Tw_10_15_Ta_27_19
                  text = "10/15°C"
               Case RatingConditionForCoolingTests.Tw_14_18_Ta_27_19
                  text = "14/18°C"
            End Select
            Return text
         End Get
      End Property
      Public ReadOnly Property CoolingRatingConditions2Text As String
         Get
            Dim text As String = "-"
            Select Case Me.CoolingRatingConditions2
               Case RatingConditionForCoolingTests.Tw_7_12_Ta_27_19
                  text = "Tw=7/12°C, Ta=27/19°C"
               Case RatingConditionForCoolingTests.Tw_10_15_Ta_27_19
                  text = "Tw=10/15°C, Ta=27/19°C"
               Case RatingConditionForCoolingTests.Tw_14_18_Ta_27_19
                  text = "Tw=14/18°C, Ta=27/19°C"
            End Select
            Return text
         End Get
      End Property
      Public Property CoolingRatingConditions2 As RatingConditionForCoolingTests
         Get
            Return CType(_CoolingRatingConditions2.Value, RatingConditionForCoolingTests)
         End Get
         Set(value As RatingConditionForCoolingTests)
            _CoolingRatingConditions2.Value = value
         End Set
      End Property
      ''' <summary>
      ''' Cooling counterpart of ConfirmHeatingRatedWaterTemperatures. x1 is set to 7.0 only for the
      ''' 7/12 first condition. x2 is set from the second condition: 10.0, 14.0, or a copy of x1
      ''' when NotDefined. Any other second condition leaves x2 as passed.
      ''' </summary>
      Friend Sub ConfirmCoolingRatedWaterTemperatures(ByRef x1 As Double, ByRef x2 As Double)
         If CoolingRatingConditions1 = RatingConditionForCoolingTests.Tw_7_12_Ta_27_19 Then x1 = 7.0

         Select Case CoolingRatingConditions2
            Case RatingConditionForCoolingTests.Tw_10_15_Ta_27_19 : x2 = 10.0
            Case RatingConditionForCoolingTests.Tw_14_18_Ta_27_19 : x2 = 14.0
            Case RatingConditionForCoolingTests.NotDefined : x2 = x1
         End Select
      End Sub

      Public Property PlenumInletHeight As Double
         Get
            Return _PlenumInletHeight.Value
         End Get
         Set(value As Double)
            _PlenumInletHeight.Value = value
         End Set
      End Property
      ''' <summary>
      ''' The colors are kept in TColor wrappers and moved in and out through SystemColor as
      ''' Drawing.Color values.
      ''' </summary>
      Public Property PlenumInletColor As Drawing.Color
         Get
            Return _PlenumInletColor.SystemColor
         End Get
         Set(value As Drawing.Color)
            _PlenumInletColor.SystemColor = value
         End Set
      End Property
      Public Property SpigotInletColor As Drawing.Color
         Get
            Return _SpigotInletColor.SystemColor
         End Get
         Set(value As Drawing.Color)
            _SpigotInletColor.SystemColor = value
         End Set
      End Property

      Public Property PlenumOutletHeight As Double
         Get
            Return _PlenumOutletHeight.Value
         End Get
         Set(value As Double)
            _PlenumOutletHeight.Value = value
         End Set
      End Property
      Public Property PlenumOutletColor As Drawing.Color
         Get
            Return _PlenumOutletColor.SystemColor
         End Get
         Set(value As Drawing.Color)
            _PlenumOutletColor.SystemColor = value
         End Set
      End Property

      Public Property SpigotOutletColor As Drawing.Color
         Get
            Return _SpigotOutletColor.SystemColor
         End Get
         Set(value As Drawing.Color)
            _SpigotOutletColor.SystemColor = value
         End Set
      End Property

      ''' <summary>
      ''' Casts the stored integer to ModelConnection.Alum_Spiral_OD. The setter stores the enum's
      ''' integer value back into the wrapper.
      ''' </summary>
      Public Property PlenumSpigotDiameter As ModelConnection.Alum_Spiral_OD
         Get
            Return CType(_PlenumSpigotDiameter.Value, ModelConnection.Alum_Spiral_OD)
         End Get
         Set(value As ModelConnection.Alum_Spiral_OD)
            _PlenumSpigotDiameter.Value = value
         End Set
      End Property
#End Region

#Region "UI"
      ''' <summary>
      ''' Returns the type name of pnlHeatingModels, the same panel type that GetModelMainPanel
      ''' creates. Keep the two in step if the panel changes.
      ''' </summary>
      Public Overrides ReadOnly Property ModelMainPanelKey As String
         Get
            Return GetType(UI.pnlHeatingModels).Name
         End Get
      End Property
      ''' <summary>
      ''' Creates a new panel on each call and hands it the products container it belongs to.
      ''' </summary>
      Public Overrides Function GetModelMainPanel(pnl As Global.VelmeMex.Products.UI.IProductsContainer) As Global.VelmeMex.Products.UI.IModelMainPanel
         Return New UI.pnlHeatingModels(pnl)
      End Function
#End Region

#Region "Properties to show"
      ''' <summary>
      ''' Starts from the base list and appends this table's settings. The plenum geometry and color
      ''' settings are added only when the unit is RecessMounting with a plenum box, which is the
      ''' same test as IsDuctedUnit.
      ''' </summary>
      Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
         Get
            Dim properties As New List(Of String)
            properties.AddRange(MyBase.TableVisibleProperties)
            ' In the Else branch, HasPlenumBox is still listed, so the flag stays editable even
            ' while the plenum settings are hidden.
            If Me.FCUType = FCUVersion.RecessMounting AndAlso Me.HasPlenumBox Then
               properties.AddRange(New String() {
                     NameOf(Me.CoolingRatingConditions1), NameOf(Me.CoolingRatingConditions2),
                     NameOf(Me.HeatingRatingConditions1), NameOf(Me.HeatingRatingConditions2),
                     NameOf(Me.FCUType), NameOf(Me.FCUInstallation), NameOf(Me.HasPlenumBox),
                     NameOf(Me.FCUPipeSystem), NameOf(Me.AirIntake), NameOf(Me.AirOutlet),
                     NameOf(Me.PlenumSpigotDiameter), NameOf(Me.PlenumInletHeight), NameOf(Me.PlenumInletColor), NameOf(Me.SpigotInletColor),
                     NameOf(Me.PlenumOutletHeight), NameOf(Me.PlenumOutletColor), NameOf(Me.SpigotOutletColor)
                     })
            Else
               properties.AddRange(New String() {
                     NameOf(Me.CoolingRatingConditions1), NameOf(Me.CoolingRatingConditions2),
                     NameOf(Me.HeatingRatingConditions1), NameOf(Me.HeatingRatingConditions2),
                     NameOf(Me.FCUType), NameOf(Me.FCUInstallation), NameOf(Me.HasPlenumBox),
                     NameOf(Me.FCUPipeSystem), NameOf(Me.AirIntake), NameOf(Me.AirOutlet)
                  })
            End If
            Return properties
         End Get
      End Property
      ''' <summary>
      ''' Inserts this table's columns at index 3 of the base column list, so they follow the base
      ''' list's first three entries. InsertRange throws ArgumentOutOfRangeException if the base
      ''' list has fewer than three entries.
      ''' </summary>
      Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
         Get
            Dim properties As New List(Of String)
            properties.AddRange(MyBase.TableVisibleColumns)
            ' The rating conditions appear through their Text properties, so the columns show
            ' labels such as "Tw=7/12°C, Ta=27/19°C" or "-". The raw enum values are not shown.
            properties.InsertRange(3, New String() {NameOf(Me.CoolingRatingConditions1Text), NameOf(Me.CoolingRatingConditions2Text),
                                                    NameOf(Me.HeatingRatingConditions1Text), NameOf(Me.HeatingRatingConditions2Text),
                                                    NameOf(Me.FCUType), NameOf(Me.HasPlenumBox), NameOf(Me.FCUInstallation),
                                                    NameOf(Me.FCUPipeSystem), NameOf(Me.AirIntake), NameOf(Me.AirOutlet)
                                                   })
            Return properties
         End Get
      End Property
      ''' <summary>
      ''' Inserts the FCUModel columns at index 3 of the list returned by the base property and
      ''' returns that same list object. Port entries use a "Port1." or "Port2." prefix to reach the
      ''' Side, X, Y, Z, DN and thread properties of each ModelConnection.
      ''' </summary>
      Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
         Get
            Dim properties = MyBase.ModelVisibleProperties
            ' Entries written with NameOf follow renames of FCUModel or ModelConnection members at
            ' compile time. The "Port1."/"Port2." prefixes are plain text and must be kept in step
            ' by hand.
            properties.InsertRange(3, New String() {
                                   NameOf(FCUModel.AIR_FLOW1), NameOf(FCUModel.AIR_FLOW2), NameOf(FCUModel.AIR_FLOW3),
                                   NameOf(FCUModel.SoundPowerLevel1), NameOf(FCUModel.SoundPowerLevel2), NameOf(FCUModel.SoundPowerLevel3),
                                   NameOf(FCUModel.SoundPressureLevel1), NameOf(FCUModel.SoundPressureLevel2), NameOf(FCUModel.SoundPressureLevel3),
                                   NameOf(FCUModel.Qt_C_min_7_12), NameOf(FCUModel.Qs_C_min_7_12), NameOf(FCUModel.GwCmin_7_12), NameOf(FCUModel.DpCmin_7_12),
                                   NameOf(FCUModel.Qt_C_med_7_12), NameOf(FCUModel.Qs_C_med_7_12), NameOf(FCUModel.GwCmed_7_12), NameOf(FCUModel.DpCmed_7_12),
                                   NameOf(FCUModel.Qt_C_max_7_12), NameOf(FCUModel.Qs_C_max_7_12), NameOf(FCUModel.GwCmax_7_12), NameOf(FCUModel.DpCmax_7_12),
                                   NameOf(FCUModel.Qt_C_min_10_15), NameOf(FCUModel.Qs_C_min_10_15), NameOf(FCUModel.GwCmin_10_15), NameOf(FCUModel.DpCmin_10_15),
                                   NameOf(FCUModel.Qt_C_med_10_15), NameOf(FCUModel.Qs_C_med_10_15), NameOf(FCUModel.GwCmed_10_15), NameOf(FCUModel.DpCmed_10_15),
                                   NameOf(FCUModel.Qt_C_max_10_15), NameOf(FCUModel.Qs_C_max_10_15), NameOf(FCUModel.GwCmax_10_15), NameOf(FCUModel.DpCmax_10_15),
                                   NameOf(FCUModel.QHmin_45_40), NameOf(FCUModel.GwHmin_45_40), NameOf(FCUModel.DpHmin_45_40),
                                   NameOf(FCUModel.QHmed_45_40), NameOf(FCUModel.GwHmed_45_40), NameOf(FCUModel.DpHmed_45_40),
                                   NameOf(FCUModel.QHmax_45_40), NameOf(FCUModel.GwHmax_45_40), NameOf(FCUModel.DpHmax_45_40),
                                   NameOf(FCUModel.QHmin_50_45), NameOf(FCUModel.GwHmin_50_45), NameOf(FCUModel.DpHmin_50_45),
                                   NameOf(FCUModel.QHmed_50_45), NameOf(FCUModel.GwHmed_50_45), NameOf(FCUModel.DpHmed_50_45),
                                   NameOf(FCUModel.QHmax_50_45), NameOf(FCUModel.GwHmax_50_45), NameOf(FCUModel.DpHmax_50_45),
                                   NameOf(FCUModel.QHmin_70_60), NameOf(FCUModel.GwHmin_70_60), NameOf(FCUModel.DpHmin_70_60),
                                   NameOf(FCUModel.QHmed_70_60), NameOf(FCUModel.GwHmed_70_60), NameOf(FCUModel.DpHmed_70_60),
                                   NameOf(FCUModel.QHmax_70_60), NameOf(FCUModel.GwHmax_70_60), NameOf(FCUModel.DpHmax_70_60),
                                   NameOf(FCUModel.Length), NameOf(FCUModel.Height), NameOf(FCUModel.Depth), NameOf(FCUModel.KG), NameOf(FCUModel.WATER_LT),
                                   "Port1." & NameOf(ModelConnection.Side), "Port1." & NameOf(ModelConnection.X), "Port1." & NameOf(ModelConnection.Y), "Port1." & NameOf(ModelConnection.Z),
                                   "Port1." & NameOf(ModelConnection.DNViewUnits), "Port1." & NameOf(ModelConnection.DNViewValue), "Port1." & NameOf(ModelConnection.ThreadType),
                                   "Port2." & NameOf(ModelConnection.Side), "Port2." & NameOf(ModelConnection.X), "Port2." & NameOf(ModelConnection.Y), "Port2." & NameOf(ModelConnection.Z),
                                   "Port2." & NameOf(ModelConnection.DNViewUnits), "Port2." & NameOf(ModelConnection.DNViewValue), "Port2." & NameOf(ModelConnection.ThreadType),
                                   NameOf(FCUModel.SpigotInletDistance), NameOf(FCUModel.NoOfSpigotsInlet), NameOf(FCUModel.SpigotOutletDistance), NameOf(FCUModel.NoOfSpigotsOutlet)
                                   })
            Return properties
         End Get
      End Property

      ''' <summary>
      ''' Returns a new list on each call. The plain string entries, such as "Qt_C_min" or
      ''' "GwH_50_45", are not checked by the compiler, unlike the NameOf entries.
      ''' </summary>
      Public Overrides ReadOnly Property ModelHiddenColumnsIfRowsAreZero As List(Of String)
         Get
            Return New List(Of String) From {
              "Qt_C_min", "Qt_C_max", "Qs_C_min", "Qs_C_max",
              "GwC_7_12", "DpC_7_12",
              NameOf(FCUModel.QHmax_50_45), NameOf(FCUModel.QHmin_50_45), "GwH_50_45", "DpH_50_45",
              NameOf(FCUModel.QHmax_70_60), NameOf(FCUModel.QHmin_70_60), "GwH_70_60", "DpH_70_60",
              NameOf(FCUModel.Length), NameOf(FCUModel.Height), NameOf(FCUModel.Depth), NameOf(FCUModel.KG), NameOf(FCUModel.WATER_LT)
            }
         End Get
      End Property
      ''' <summary>
      ''' Builds the ordered column groups for the model grid. Each Triple holds a group key, the
      ''' property names in the group, and its color. Four groups always come first: models, fan
      ''' flow rate, sound power and sound pressure. Rating-condition groups follow, then dimensions
      ''' and water connections, then plenum groups if a plenum box is set.
      ''' </summary>
      Public Overrides ReadOnly Property ModelGroupProperties As List(Of TSystem.Triple(Of String, String(), Drawing.Color))
         Get
            ' Shared group colors are looked up by group key. The cooling and heating groups below
            ' use fixed colors instead.
            Dim GridGroupColor = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary

            Dim _GridGroupProperties As List(Of TSystem.Triple(Of String, String(), Drawing.Color))

            _GridGroupProperties = New List(Of TSystem.Triple(Of String, String(), Drawing.Color))
            ' The models group also holds two "UNBOUND_" entries next to the FCUModel property
            ' names.
            _GridGroupProperties.Add(New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupModels",
                                     New String() {NameOf(FCUModel.Name), NameOf(FCUModel.CatalogueNo), NameOf(FCUModel.ProductDataSheet), "UNBOUND_PDFButton", "UNBOUND_GSearch"},
                                     GridGroupColor("GridGroupModels")))

            _GridGroupProperties.Add(New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupFanFlowRate",
                                     New String() {NameOf(FCUModel.AIR_FLOW1), NameOf(FCUModel.AIR_FLOW2), NameOf(FCUModel.AIR_FLOW3)},
                                     GridGroupColor("GridGroupFanFlowRate")))
            _GridGroupProperties.Add(New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupSoundPowerLevel",
                                     New String() {NameOf(FCUModel.SoundPowerLevel1), NameOf(FCUModel.SoundPowerLevel2), NameOf(FCUModel.SoundPowerLevel3)},
                                     GridGroupColor("GridGroupSoundPowerLevel")))
            _GridGroupProperties.Add(New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupSoundPressureLevel",
                                     New String() {NameOf(FCUModel.SoundPressureLevel1), NameOf(FCUModel.SoundPressureLevel2), NameOf(FCUModel.SoundPressureLevel3)},
                                     GridGroupColor("GridGroupSoundPressureLevel")))

            ' Each cooling condition adds its own min, med and max groups only when its slot
            ' matches. Example: condition 1 Tw_7_12_Ta_27_19 with condition 2 NotDefined adds the
            ' three 7/12 groups and no 10/15 groups.
            If Me.CoolingRatingConditions1 = RatingConditionForCoolingTests.Tw_7_12_Ta_27_19 Then
               _GridGroupProperties.AddRange(New List(Of TSystem.Triple(Of String, String(), Drawing.Color)) From {
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupCoolingPower7_12_min", New String() {NameOf(FCUModel.Qt_C_min_7_12), NameOf(FCUModel.Qs_C_min_7_12), NameOf(FCUModel.GwCmin_7_12), NameOf(FCUModel.DpCmin_7_12)}, Drawing.Color.PaleTurquoise),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupCoolingPower7_12_med", New String() {NameOf(FCUModel.Qt_C_med_7_12), NameOf(FCUModel.Qs_C_med_7_12), NameOf(FCUModel.GwCmed_7_12), NameOf(FCUModel.DpCmed_7_12)}, Drawing.Color.Turquoise),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupCoolingPower7_12_max", New String() {NameOf(FCUModel.Qt_C_max_7_12), NameOf(FCUModel.Qs_C_max_7_12), NameOf(FCUModel.GwCmax_7_12), NameOf(FCUModel.DpCmax_7_12)}, Drawing.Color.Cyan)
                                       })
            End If
            If Me.CoolingRatingConditions2 = RatingConditionForCoolingTests.Tw_10_15_Ta_27_19 Then
               _GridGroupProperties.AddRange(New List(Of TSystem.Triple(Of String, String(), Drawing.Color)) From {
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupCoolingPower10_15_min", New String() {NameOf(FCUModel.Qt_C_min_10_15), NameOf(FCUModel.Qs_C_min_10_15), NameOf(FCUModel.GwCmin_10_15), NameOf(FCUModel.DpCmin_10_15)}, Drawing.Color.PaleTurquoise),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupCoolingPower10_15_med", New String() {NameOf(FCUModel.Qt_C_med_10_15), NameOf(FCUModel.Qs_C_med_10_15), NameOf(FCUModel.GwCmed_10_15), NameOf(FCUModel.DpCmed_10_15)}, Drawing.Color.Turquoise),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupCoolingPower10_15_max", New String() {NameOf(FCUModel.Qt_C_max_10_15), NameOf(FCUModel.Qs_C_max_10_15), NameOf(FCUModel.GwCmax_10_15), NameOf(FCUModel.DpCmax_10_15)}, Drawing.Color.Cyan)
                                       })
            End If

            ' The first heating slot adds 45/40 or 50/45 groups, and the second slot adds 50/45 or
            ' 70/60 groups. Each selected condition adds three groups with the same min, med and
            ' max structure.
            If Me.HeatingRatingConditions1 = RatingConditionForHeatingTests.Tw_45_40_Ta_20 Then
               _GridGroupProperties.AddRange(New List(Of TSystem.Triple(Of String, String(), Drawing.Color)) From {
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower45_40_min", New String() {NameOf(FCUModel.QHmin_45_40), NameOf(FCUModel.GwHmin_45_40), NameOf(FCUModel.DpHmin_45_40)}, Drawing.Color.LightPink),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower45_40_med", New String() {NameOf(FCUModel.QHmed_45_40), NameOf(FCUModel.GwHmed_45_40), NameOf(FCUModel.DpHmed_45_40)}, Drawing.Color.Moccasin),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower45_40_max", New String() {NameOf(FCUModel.QHmax_45_40), NameOf(FCUModel.GwHmax_45_40), NameOf(FCUModel.DpHmax_45_40)}, Drawing.Color.MistyRose)
                                       })
            End If
            If Me.HeatingRatingConditions1 = RatingConditionForHeatingTests.Tw_50_45_Ta_20 Then
               _GridGroupProperties.AddRange(New List(Of TSystem.Triple(Of String, String(), Drawing.Color)) From {
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower50_45_min", New String() {NameOf(FCUModel.QHmin_50_45), NameOf(FCUModel.GwHmin_50_45), NameOf(FCUModel.DpHmin_50_45)}, Drawing.Color.LightPink),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower50_45_med", New String() {NameOf(FCUModel.QHmed_50_45), NameOf(FCUModel.GwHmed_50_45), NameOf(FCUModel.DpHmed_50_45)}, Drawing.Color.Moccasin),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower50_45_max", New String() {NameOf(FCUModel.QHmax_50_45), NameOf(FCUModel.GwHmax_50_45), NameOf(FCUModel.DpHmax_50_45)}, Drawing.Color.MistyRose)
                                       })
            End If
            ' This check reads the second heating slot, while the check above reads the first.
            ' Both add groups under the same "GridGroupHeatingPower50_45_" keys.
            If Me.HeatingRatingConditions2 = RatingConditionForHeatingTests.Tw_50_45_Ta_20 Then
               _GridGroupProperties.AddRange(New List(Of TSystem.Triple(Of String, String(), Drawing.Color)) From {
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower50_45_min", New String() {NameOf(FCUModel.QHmin_50_45), NameOf(FCUModel.GwHmin_50_45), NameOf(FCUModel.DpHmin_50_45)}, Drawing.Color.LightPink),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower50_45_med", New String() {NameOf(FCUModel.QHmed_50_45), NameOf(FCUModel.GwHmed_50_45), NameOf(FCUModel.DpHmed_50_45)}, Drawing.Color.Moccasin),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower50_45_max", New String() {NameOf(FCUModel.QHmax_50_45), NameOf(FCUModel.GwHmax_50_45), NameOf(FCUModel.DpHmax_50_45)}, Drawing.Color.MistyRose)
                                       })
            End If
            If Me.HeatingRatingConditions2 = RatingConditionForHeatingTests.Tw_70_60_Ta_20 Then
               _GridGroupProperties.AddRange(New List(Of TSystem.Triple(Of String, String(), Drawing.Color)) From {
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower70_60_min", New String() {NameOf(FCUModel.QHmin_70_60), NameOf(FCUModel.GwHmin_70_60), NameOf(FCUModel.DpHmin_70_60)}, Drawing.Color.Moccasin),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower70_60_med", New String() {NameOf(FCUModel.QHmed_70_60), NameOf(FCUModel.GwHmed_70_60), NameOf(FCUModel.DpHmed_70_60)}, Drawing.Color.LightPink),
                                             New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupHeatingPower70_60_max", New String() {NameOf(FCUModel.QHmax_70_60), NameOf(FCUModel.GwHmax_70_60), NameOf(FCUModel.DpHmax_70_60)}, Drawing.Color.MistyRose)
                                       })
            End If

            ' These three groups are added for every table, whatever the rating conditions. The
            ' water inlet and outlet groups reach into Port1 and Port2 with the same prefixed
            ' names used in ModelVisibleProperties.
            _GridGroupProperties.AddRange(New List(Of TSystem.Triple(Of String, String(), Drawing.Color)) From {
                                          New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupDimensions", New String() {NameOf(FCUModel.Height), NameOf(FCUModel.Length), NameOf(FCUModel.Depth), NameOf(FCUModel.kg), NameOf(FCUModel.WATER_LT)}, GridGroupColor("GridGroupDimensions")),
                                          New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupWInlet", New String() {"Port1." & NameOf(ModelConnection.Side), "Port1." & NameOf(ModelConnection.X), "Port1." & NameOf(ModelConnection.Y), "Port1." & NameOf(ModelConnection.Z), "Port1." & NameOf(ModelConnection.DNViewUnits), "Port1." & NameOf(ModelConnection.DNViewValue), "Port1." & NameOf(ModelConnection.ThreadType)}, GridGroupColor("GridGroupWInlet")),
                                          New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupWOutlet", New String() {"Port2." & NameOf(ModelConnection.Side), "Port2." & NameOf(ModelConnection.X), "Port2." & NameOf(ModelConnection.Y), "Port2." & NameOf(ModelConnection.Z), "Port2." & NameOf(ModelConnection.DNViewUnits), "Port2." & NameOf(ModelConnection.DNViewValue), "Port2." & NameOf(ModelConnection.ThreadType)}, GridGroupColor("GridGroupWOutlet"))
                                          })

            ' This test reads only HasPlenumBox, not FCUType. A table with a plenum box gets the
            ' spigot groups even when it is not RecessMounting. Both plenum groups reuse the
            ' dimensions group color.
            If Me.HasPlenumBox Then
               _GridGroupProperties.AddRange(New List(Of TSystem.Triple(Of String, String(), Drawing.Color)) From {
                                               New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupInletPlenumDimensions", New String() {NameOf(FCUModel.SpigotInletDistance), NameOf(FCUModel.NoOfSpigotsInlet)}, GridGroupColor("GridGroupDimensions")),
                                               New TSystem.Triple(Of String, String(), Drawing.Color)("GridGroupOutletPlenumDimensions", New String() {NameOf(FCUModel.SpigotOutletDistance), NameOf(FCUModel.NoOfSpigotsOutlet)}, GridGroupColor("GridGroupDimensions"))
                  })
            End If

            Return _GridGroupProperties
         End Get
      End Property
#End Region

#Region "Connection Props"
      ''' <summary>
      ''' Returns a new array on each call. Port1 and Port2 are named through NameOf, while the two
      ''' plenum spigot connection names are plain strings that must match their users by hand.
      ''' </summary>
      Public ReadOnly Property ConnectionProperties() As String() Implements IModelWithConnections.ConnectionProperties
         Get
            Return New String() {
           NameOf(FCUModel.Port1),
           NameOf(FCUModel.Port2),
           "PLENUM_INLET_Spigot1",
           "PLENUM_OUTLET_Spigot1"
           }
         End Get
      End Property
#End Region

   End Class


End Namespace
