Option Explicit On
Imports System.Drawing
Imports VelmeMex
Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries
''' <summary>
''' Defines a Characteristics Groups, which composes a CharacteristicsLibrary. It identifies characteristic devices of the same type.
''' </summary>
Public Class CharacteristicsGroup
	Implements ISerializable, IHasResources
	''' <summary>
	''' These values are kept as integers in _DeviceType, so existing members must keep their
	''' numbers. Value 3 is not assigned to any member.
	''' </summary>
	Public Enum DeviceTypes
		Fuse = 0
		CB = 1
		OVR = 2
		MCCBElectronic = 4
		MCCBThermoMagnetic = 5
		MCB_Curve_A = 6
		MCB_Curve_B = 7
		MCB_Curve_C = 8
		MCB_Curve_D = 9
		MCB_Curve_K = 10
		MCB_Curve_Z = 11
		OvercurrentProtectionRelay = 12
	End Enum
	''' <summary>
	''' Stored as an integer in _AdjustamentOption, which starts at 0, so a new group is Fixed.
	''' </summary>
	Public Enum AdjustamentOptions
		Fixed
		Adjustable
		Both
	End Enum

	''' <summary>
	''' Each new group gets a fresh identifier. A loaded group takes its identifier through the guid
	''' setter.
	''' </summary>
	Private _GUID As Guid = Guid.NewGuid()
	Private _UserVisible As New TBoolean(True, True, "", "", "General", SchemaInfo.PropType.Hidden, "YesNo", "")
	Private _VoltageCategoryGUID As New TString(VoltageCategories.SharedLib.LowVoltage.guid.ToString)
	Private _Standard As New TString("", True, "", "", "General")
	Private _ImagePath As New TString("", True, "", "", "ElectricalProperties")
	Private _HelpTopic As New TString("", True, "", "", "ElectricalProperties")
	''' <summary>
	''' A new group defaults to a general circuit breaker (CB).
	''' </summary>
	Private _DeviceType As New TInteger(DeviceTypes.CB, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "ElectricalProperties", SchemaInfo.PropType.ReadOnly, "")
	Private _Icn As New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "ElectricalProperties", SchemaInfo.PropType.ReadOnly, False, "")
	Private _Icu As New TDouble(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "ElectricalProperties", SchemaInfo.PropType.ReadOnly, False, "")
	Private _AdjustamentOption As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "ElectricalProperties", SchemaInfo.PropType.ReadOnly, "")

	Private _Devices As New TList(Of CharacteristicDevice)

	Private _NameGreek As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameCzech As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameDanish As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameDutch As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameEnglish As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameFinnish As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameFrench As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameGerman As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameHungarian As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameIcelandic As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameItalian As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameNorwegian As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NamePolish As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NamePortuguese As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameRomanian As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameRussian As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameSlovak As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameSlovenian As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameSpanish As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameSwedish As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)
	Private _NameTurkish As New TString("", True, "", "", "General", SchemaInfo.PropType.Standard)

	Private _VoltageCategorySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(VoltageCategories.SharedLib.LowVoltage, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "General", SchemaInfo.PropType.Linked, False, "")
	''' <summary>
	''' The schema is built from this instance during field initialisation, before the constructor
	''' body runs.
	''' </summary>
	Private _NameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "General", SchemaInfo.PropType.Standard, False, "")

	''' <summary>
	''' These handlers keep each device's Group pointing at the group whose list holds it. Adding a
	''' device sets it to this group, and removing it sets it back to Nothing.
	''' </summary>
	Sub New()
		AddHandler _Devices.AddedItem, AddressOf Devices_Add
		AddHandler _Devices.RemovedItem, AddressOf Devices_Remove
	End Sub

	Private Sub Devices_Add(Sender As IList(Of CharacteristicDevice), Item As CharacteristicDevice)
		Item.Group = Me
	End Sub
	Private Sub Devices_Remove(Sender As IList(Of CharacteristicDevice), Item As CharacteristicDevice)
		Item.Group = Nothing
	End Sub

	''' <summary>
	''' Gets or sets the object unique identifier.
	''' </summary>
	''' <value>
	''' A System.Guid value indicating the object's unique identifier.
	''' </value>
	Public Property guid As Guid Implements ISerializable.guid
		Get
			Return _GUID
		End Get
		Set(value As Guid)
			_GUID = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets if the Characteristics Group is visible by the User.
	''' </summary>
	''' <value>
	''' A System.Boolean value. True if it is visible, False if not.
	''' </value>
	Public Property UserVisible As Boolean
		Get
			Return _UserVisible.Value
		End Get
		Set(value As Boolean)
			_UserVisible.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets of sets the Characteristics Group Voltage Category.
	''' </summary>
	''' <value>
	''' A Models.CategoryMultilingual object that represents the Characteristics Group voltage category.
	''' </value>
	Public Property VoltageCategory As CategoryMultilingual
		Get
			' The category is looked up again from the stored GUID string on every read. The
			' string must be in a format New Guid accepts.
			Return VoltageCategories.SharedLib.Category(New Guid(_VoltageCategoryGUID.Value))
		End Get
		Set(value As CategoryMultilingual)
			' Only the category's GUID is stored, so value must not be Nothing.
			_VoltageCategoryGUID.Value = value.guid.ToString
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristics Group Adjustament Option.
	''' </summary>
	''' <value>
	''' A CharacteristicsGroup.AdjustamentOptions object that represents the group adjustament option.
	''' </value>
	Public Property AdjustamentOption As AdjustamentOptions
		Get
			Return _AdjustamentOption.Value
		End Get
		Set(value As AdjustamentOptions)
			_AdjustamentOption.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristics Group applied Standard.
	''' </summary>
	''' <value>
	''' A System.String value that indicates the Characteristic Group Standard.
	''' </value>
	Public Property Standard As String
		Get
			Return _Standard.Value
		End Get
		Set(value As String)
			_Standard.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristics Group Characteristic Devices.
	''' </summary>
	''' <value>
	''' A List of CharacteristicDevice objects.
	''' </value>
	''' <remarks>
	''' The list is always ordered by CharacteristicDevice.In. Read Only.
	''' </remarks>
	Public ReadOnly Property Devices As ExtendedList(Of CharacteristicDevice)
		Get
			' Each read sorts by the In property in ascending order, so callers always see devices
			' ordered by rating. GetDevice and the bound properties read it more than once per
			' call.
			Return _Devices.Sort("In", System.ComponentModel.ListSortDirection.Ascending)
		End Get
	End Property
	''' <summary>
	''' Gets all the Curves with a Curve Type of all the devices.
	''' </summary>
	''' <param name="CurvesKind">Curve Type.</param>
	''' <returns>
	''' A list of CharacteristicCurve.
	''' </returns>
	Default Public Overloads ReadOnly Property Curves(CurvesKind As CharacteristicDevice.CurvesTypes) As List(Of CharacteristicCurve)
		Get
			Curves = New List(Of CharacteristicCurve)
			' This iterates the backing list directly, not the sorted Devices property, so curves
			' come back in list order, one per device, in the same count as the devices.
			For Each Dev As CharacteristicDevice In _Devices
				Curves.Add(Dev(CurvesKind))
			Next
		End Get
	End Property
	''' <summary>
	''' Gets or sets the Characteristics Group Image path.
	''' </summary>
	''' <value>
	''' A System.String value that points to a image.
	''' </value>
	''' <remarks>
	''' Path is relative to Application's Startup path.
	''' </remarks>
	Public Property ImagePath As String
		Get
			Return _ImagePath.Value
		End Get
		Set(value As String)
			_ImagePath.Value = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the Characteristics Group Image.
	''' </summary>
	''' <value>
	''' An System.Drawing.Image value.
	''' </value>
	''' <remarks>
	''' The Image is obtained from the application's startup path + Pictures folder + Image path.
	''' </remarks>
	Public Property Image As Image
		Get
			' Static locals in an instance property belong to each group. The image is loaded
			' again only when ImagePath changes or nothing has been loaded yet.
			Static StoredImage As Image = Nothing
			Static StoredImagePath As String = ""
			If StoredImage Is Nothing OrElse StoredImagePath <> ImagePath Then
				' The Pictures folder under the startup path is the base, and ImagePath is
				' appended relative to it.
				Dim FilePath As String = FileSystem.CombinePaths(Applications.Application.Current.Folders.StartupPath)
				FilePath = FileSystem.CombinePaths(FilePath, "Pictures", ImagePath)
				Dim FileName As String = FilePath

				' A missing file returns Nothing and leaves the cache as it was. Because the
				' stored path still differs, the next read checks the disk again.
				If Not IO.File.Exists(FileName) Then
					Return Nothing
				End If

				' Image.FromFile keeps the file open while the returned image is alive.
				If StoredImage IsNot Nothing Then StoredImage.Dispose()
				StoredImage = System.Drawing.Image.FromFile(FileName)
				StoredImagePath = ImagePath
			End If
			Return StoredImage
		End Get
		Set(value As Image)

		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristics Devices HelpTopic.
	''' </summary>
	''' <value>
	''' A System.String that identifies a HelpTopic.
	''' </value>
	Public Property HelpTopic As String
		Get
			Return _HelpTopic.Value
		End Get
		Set(value As String)
			_HelpTopic.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristics Group Device Type.
	''' </summary>
	''' <value>
	''' A DeviceTypes enum.
	''' </value>
	Public Property DeviceType As DeviceTypes
		Get
			Return _DeviceType.Value
		End Get
		Set(value As DeviceTypes)
			_DeviceType.Value = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the Characteristic Devices Nominal current.
	''' </summary>
	''' <value>
	''' A System.Double value indicating the nominal current.
	''' </value>
	Public Property Icn As Double
		Get
			Return _Icn.Value
		End Get
		Set(value As Double)
			_Icn.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices Short circuit current.
	''' </summary>
	''' <value>
	''' A System.Double value indicating the Short Circuit Current.
	''' </value>
	Public Property Icu As Double
		Get
			Return _Icu.Value
		End Get
		Set(value As Double)
			_Icu.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets the Characteristic Devices Icon path.
	''' </summary>
	''' <value>
	''' A System.String value that points to the icon.
	''' </value>
	Public ReadOnly Property Icon As String
		Get
			' With Select Case True the first matching case wins. MCB and MCCB types share the
			' circuit-breaker icon, which is also the default for CB and
			' OvercurrentProtectionRelay. Only Fuse and OVR have icons of their own.
			Select Case True
				Case IsMCB, IsMCCB
					Icon = "Electrical\curves-circuitbreaker.png"
				Case DeviceType = DeviceTypes.Fuse
					Icon = "Electrical\curves-fuse.png"
				Case DeviceType = DeviceTypes.OVR
					Icon = "Electrical\curves-overcurrent.png"
				Case Else
					Icon = "Electrical\curves-circuitbreaker.png"
			End Select
		End Get
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices Name, depending on the system's language.
	''' </summary>
	Public Property Name As String
		Get
			' The application language is compared in lowercase. Any language not listed falls
			' back to the English name.
			Select Case Applications.Application.Current.Language.ToLowerInvariant
				Case "greek"
					Return NameGreek
				Case "czech"
					Return NameCzech
				Case "danish"
					Return NameDanish
				Case "dutch"
					Return NameDutch
				Case "english"
					Return NameEnglish
				Case "finnish"
					Return NameFinnish
				Case "french"
					Return NameFrench
				Case "german"
					Return NameGerman
				Case "hungarian"
					Return NameHungarian
				Case "icelandic"
					Return NameIcelandic
				Case "italian"
					Return NameItalian
				Case "norwegian"
					Return NameNorwegian
				Case "polish"
					Return NamePolish
				Case "portuguese"
					Return NamePortuguese
				Case "romanian"
					Return NameRomanian
				Case "russian"
					Return NameRussian
				Case "slovak"
					Return NameSlovak
				Case "slovenian"
					Return NameSlovenian
				Case "spanish"
					Return NameSpanish
				Case "swedish"
					Return NameSwedish
				Case "turkish"
					Return NameTurkish
				Case Else
					Return NameEnglish
			End Select
		End Get
		Set(value As String)
			' For a language not listed, the value is stored as the English name, matching the
			' getter, which falls back to English.
			Select Case Applications.Application.Current.Language.ToLowerInvariant
				Case "greek"
					NameGreek = value
				Case "czech"
					NameCzech = value
				Case "danish"
					NameDanish = value
				Case "dutch"
					NameDutch = value
				Case "english"
					NameEnglish = value
				Case "finnish"
					NameFinnish = value
				Case "french"
					NameFrench = value
				Case "german"
					NameGerman = value
				Case "hungarian"
					NameHungarian = value
				Case "icelandic"
					NameIcelandic = value
				Case "italian"
					NameItalian = value
				Case "norwegian"
					NameNorwegian = value
				Case "polish"
					NamePolish = value
				Case "portuguese"
					NamePortuguese = value
				Case "romanian"
					NameRomanian = value
				Case "russian"
					NameRussian = value
				Case "slovak"
					NameSlovak = value
				Case "slovenian"
					NameSlovenian = value
				Case "spanish"
					NameSpanish = value
				Case "swedish"
					NameSwedish = value
				Case "turkish"
					NameTurkish = value
				Case Else
					NameEnglish = value
			End Select
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Greek.
	''' </summary>
	Public Property NameGreek As String
		Get
			Return _NameGreek.Value
		End Get
		Set(value As String)
			_NameGreek.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Czeck.
	''' </summary>
	Public Property NameCzech As String
		Get
			Return _NameCzech.Value
		End Get
		Set(value As String)
			_NameCzech.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Danish.
	''' </summary>
	Public Property NameDanish As String
		Get
			Return _NameDanish.Value
		End Get
		Set(value As String)
			_NameDanish.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Dutch.
	''' </summary>
	Public Property NameDutch As String
		Get
			Return _NameDutch.Value
		End Get
		Set(value As String)
			_NameDutch.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in English.
	''' </summary>
	Public Property NameEnglish As String
		Get
			Return _NameEnglish.Value
		End Get
		Set(value As String)
			_NameEnglish.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Finnish.
	''' </summary>
	Public Property NameFinnish As String
		Get
			Return _NameFinnish.Value
		End Get
		Set(value As String)
			_NameFinnish.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in French.
	''' </summary>
	Public Property NameFrench As String
		Get
			Return _NameFrench.Value
		End Get
		Set(value As String)
			_NameFrench.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in German.
	''' </summary>
	Public Property NameGerman As String
		Get
			Return _NameGerman.Value
		End Get
		Set(value As String)
			_NameGerman.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Hunagarian.
	''' </summary>
	Public Property NameHungarian As String
		Get
			Return _NameHungarian.Value
		End Get
		Set(value As String)
			_NameHungarian.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Icelandic.
	''' </summary>
	Public Property NameIcelandic As String
		Get
			Return _NameIcelandic.Value
		End Get
		Set(value As String)
			_NameIcelandic.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Italian.
	''' </summary>
	Public Property NameItalian As String
		Get
			Return _NameItalian.Value
		End Get
		Set(value As String)
			_NameItalian.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Noruegian.
	''' </summary>
	Public Property NameNorwegian As String
		Get
			Return _NameNorwegian.Value
		End Get
		Set(value As String)
			_NameNorwegian.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Polish.
	''' </summary>
	Public Property NamePolish As String
		Get
			Return _NamePolish.Value
		End Get
		Set(value As String)
			_NamePolish.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Portuguese.
	''' </summary>
	Public Property NamePortuguese As String
		Get
			Return _NamePortuguese.Value
		End Get
		Set(value As String)
			_NamePortuguese.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Romanian.
	''' </summary>
	Public Property NameRomanian As String
		Get
			Return _NameRomanian.Value
		End Get
		Set(value As String)
			_NameRomanian.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Russian.
	''' </summary>
	Public Property NameRussian As String
		Get
			Return _NameRussian.Value
		End Get
		Set(value As String)
			_NameRussian.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Slovak.
	''' </summary>
	Public Property NameSlovak As String
		Get
			Return _NameSlovak.Value
		End Get
		Set(value As String)
			_NameSlovak.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Slovenian.
	''' </summary>
	Public Property NameSlovenian As String
		Get
			Return _NameSlovenian.Value
		End Get
		Set(value As String)
			_NameSlovenian.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Spanish.
	''' </summary>
	Public Property NameSpanish As String
		Get
			Return _NameSpanish.Value
		End Get
		Set(value As String)
			_NameSpanish.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Swedish.
	''' </summary>
	Public Property NameSwedish As String
		Get
			Return _NameSwedish.Value
		End Get
		Set(value As String)
			_NameSwedish.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Characteristic Devices name in Turkish.
	''' </summary>
	Public Property NameTurkish As String
		Get
			Return _NameTurkish.Value
		End Get
		Set(value As String)
			_NameTurkish.Value = value
		End Set
	End Property
	''' <summary>
	''' Gets if the characteristic device is Moulded Cased Circuit Breaker.
	''' </summary>
	Public ReadOnly Property IsMCCB As Boolean
		Get
			' Only values 4 and 5. CB and OvercurrentProtectionRelay are not counted as MCCB.
			Return (DeviceType = DeviceTypes.MCCBElectronic OrElse DeviceType = DeviceTypes.MCCBThermoMagnetic)
		End Get
	End Property
	''' <summary>
	''' Gets if the characteristic device is Miniature Circuit Breaker.
	''' </summary>
	Public ReadOnly Property IsMCB As Boolean
		Get
			' Covers MCB_Curve_A through MCB_Curve_Z, values 6 to 11. A new curve letter must be
			' added here as well as in Letter.
			Return (DeviceType = DeviceTypes.MCB_Curve_A OrElse DeviceType = DeviceTypes.MCB_Curve_B OrElse DeviceType = DeviceTypes.MCB_Curve_C OrElse DeviceType = DeviceTypes.MCB_Curve_D OrElse DeviceType = DeviceTypes.MCB_Curve_K OrElse DeviceType = DeviceTypes.MCB_Curve_Z)
		End Get
	End Property
	''' <summary>
	''' Gets the string annotation for Miniature Circuit Breakers.
	''' </summary>
	Public ReadOnly Property Letter As String
		Get
			' Non-MCB types return an empty string, so callers can append the letter without
			' checking the type.
			If Not IsMCB Then Return ""

			Select Case DeviceType
				Case DeviceTypes.MCB_Curve_A
					Return "A"
				Case DeviceTypes.MCB_Curve_B
					Return "B"
				Case DeviceTypes.MCB_Curve_C
					Return "C"
				Case DeviceTypes.MCB_Curve_D
					Return "D"
				Case DeviceTypes.MCB_Curve_K
					Return "K"
				Case DeviceTypes.MCB_Curve_Z
					Return "Z"
				Case Else
					Return ""
			End Select
		End Get
	End Property
	''' <summary>
	''' Get the Characteristics Group Device closest to the specified In current.
	''' </summary>
	''' <param name="In">In current value.</param>
	''' <returns>
	''' A CharacteristicDevice object.
	''' </returns>
	Public Function GetDevice([In] As Double) As CharacteristicDevice
		' Returns the device with the same rating as In, allowing a tolerance of 0.0001, or else
		' the next larger rating rather than the nearest one. With ratings 10, 16 and 20, In =
		' 16.00005 gives 16, In = 17 gives 20, and In = 25 gives 20, the last device. PrevDev
		' starts at the first device and ends at the last one.
		Dim PrevDev As CharacteristicDevice = Devices(0)
		For Each Dev As CharacteristicDevice In Devices
			If Math.Abs([In] - Dev.In) < 0.0001 Then
				Return Dev
			ElseIf [In] < Dev.In Then
				Return Dev
			Else
				PrevDev = Dev
			End If
		Next
		' Reached only when no device matched during the loop, so it is the last device in rating
		' order.
		Return PrevDev
	End Function

	''' <summary>
	''' Gets the ResourceFile name.
	''' </summary>
	''' <value>
	''' A System.String value that identifies the ResourceFile name.
	''' </value>
	Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
		Get
			Return "Electrical.Libraries.CharacteristicsGroup"
		End Get
	End Property

	''' <summary>
	''' Gets the group minimum X value
	''' </summary>
	Public Overloads ReadOnly Property XMin(CurvesType As CharacteristicDevice.CurvesTypes) As Double
		Get
			' 1000000 is returned only when there are no devices. Otherwise the minimum is seeded
			' from the first device, so values above 1000000 are still reported correctly. For
			' curves with XMin 2, 0.5 and 8 the result is 0.5.
			Dim Minimum As Double = 1000000
			If Devices.Count > 0 Then Minimum = Devices(0)(CurvesType).XMin
			For Each Dev As CharacteristicDevice In Devices
				If Dev(CurvesType).XMin < Minimum Then Minimum = Dev(CurvesType).XMin
			Next
			Return Minimum
		End Get
	End Property
	''' <summary>
	''' Gets the group maximum X value
	''' </summary>
	Public Overloads ReadOnly Property XMax(CurvesType As CharacteristicDevice.CurvesTypes) As Double
		Get
			' 0 is returned only when there are no devices. Seeding from the first device means
			' negative maxima are still reported correctly.
			Dim Maximum As Double = 0
			If Devices.Count > 0 Then Maximum = Devices(0)(CurvesType).XMax
			For Each Dev As CharacteristicDevice In Devices
				If Dev(CurvesType).XMax > Maximum Then Maximum = Dev(CurvesType).XMax
			Next
			Return Maximum
		End Get
	End Property
	''' <summary>
	''' Gets the group minimum Y value
	''' </summary>
	Public Overloads ReadOnly Property YMin(CurvesType As CharacteristicDevice.CurvesTypes) As Double
		Get
			' Same rule as XMin: 1000000 only for an empty group, otherwise the smallest YMin over
			' every device's curve of this type.
			Dim Minimum As Double = 1000000
			If Devices.Count > 0 Then Minimum = Devices(0)(CurvesType).YMin
			For Each Dev As CharacteristicDevice In Devices
				If Dev(CurvesType).YMin < Minimum Then Minimum = Dev(CurvesType).YMin
			Next
			Return Minimum
		End Get
	End Property
	''' <summary>
	''' Gets the group maximum Y value
	''' </summary>
	Public Overloads ReadOnly Property YMax(CurvesType As CharacteristicDevice.CurvesTypes) As Double
		Get
			' Same rule as XMax: 0 only for an empty group, otherwise the largest YMax over every
			' device's curve of this type.
			Dim Maximum As Double = 0
			If Devices.Count > 0 Then Maximum = Devices(0)(CurvesType).YMax
			For Each Dev As CharacteristicDevice In Devices
				If Dev(CurvesType).YMax > Maximum Then Maximum = Dev(CurvesType).YMax
			Next
			Return Maximum
		End Get
	End Property
End Class
End Namespace
