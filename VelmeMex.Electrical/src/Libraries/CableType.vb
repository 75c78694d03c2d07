' Describes one cable type in a library. It holds construction settings, ratings, standards, image
' paths and per-language names and application texts, and it owns five lists of cables grouped by
' core count. Each stored value lives in a typed wrapper field, and a public property reads or
' writes that wrapper's Value (or Obj). The constructor attaches handlers to the five cable lists,
' so a cable added to or removed from any of them has its Type back-reference set or cleared. Most
' pole-count queries (defaults, permitted maps, images, filtered cable lists) depend only on which
' of those lists are non-empty. Name and Application choose a text from the current application
' language and fall back to English.
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Models

Namespace Libraries
    ''' <summary>
    ''' Meets ISerializable through the guid property and IHasResources through ResourceFile. Every
    ''' editable setting follows one pattern: a wrapper field in the Private Members region plus a
    ''' pass-through property. Adding a new setting therefore means adding both parts.
    ''' </summary>
    Public Class CableType
        Implements ISerializable
        Implements IHasResources

#Region "Private Members"
        ''' <summary>
        ''' A new Guid is drawn for each instance at construction, so two freshly created types
        ''' differ unless the guid setter later assigns a value.
        ''' </summary>
        Private _GUID As Guid = Guid.NewGuid()
        ''' <summary>
        ''' Holds the rated voltage through an ObjectReference. CableRatedVoltage reads and writes
        ''' its Obj, and ToString appends the voltage's Caption only when Obj is not Nothing.
        ''' </summary>
        Private _CableRatedVoltage As New ObjectReference()
        Private _IsDummy As New TBoolean(False, True, , , , SchemaInfo.PropType.YesNo)
        ''' <summary>
        ''' Stored as an integer wrapper that starts at 0. The ID property exposes it as
        ''' CableTypeIndex, so the enum and integer forms are converted on every get and set.
        ''' </summary>
        Private _ID As New TInteger(0, , , , , 1, "TypeID")
        ''' <summary>
        ''' Starts as "New cabletype". ToString always leads with this value.
        ''' </summary>
        Private _Designation As New TString("New cabletype", True, , , "Cat_General")
        ''' <summary>
        ''' Starts empty. ToString leaves out the bracketed old designation while this field is
        ''' blank.
        ''' </summary>
        Private _OldDesignation As New TString("", True, , , "Cat_General")
        Private _BehaviourInFire As New TString("", True, , , "Cat_General")
        ''' <summary>
        ''' The test voltage starts at 4.0 and is exposed in kV through TestVoltagekV.
        ''' </summary>
        Private _TestVoltagekV As New TDouble(4.0R, , "N0", , , , , , , "Cat_General")
        Private _InstallationInGound As New TBoolean(False, True, , , "Cat_General", SchemaInfo.PropType.YesNo)
        Private _FlatCableWithProtectiveConductor As New TBoolean(False, True, , , "Cat_General", SchemaInfo.PropType.YesNo)
        Private _IsSolarCable As New TBoolean(False, True, , , "Cat_General", SchemaInfo.PropType.YesNo)
        ''' <summary>
        ''' The Greek name starts as an empty string, while every other language name starts with
        ''' placeholder text. A Greek-language user therefore sees an empty Name until this field is
        ''' set, because Greek is a listed language and gets no English fallback.
        ''' </summary>
        Private _NameGreek As New TString("", True)
        Private _NameCzech As New TString("Czech cable type", True)
        Private _NameDanish As New TString("Danish cable type", True)
        Private _NameDutch As New TString("Dutch cable type", True)
        ''' <summary>
        ''' Among the name fields, only English passes the extra arguments ending in "Cat_General".
        ''' The Name getter and setter use this field for the "english" language and for every
        ''' language they do not list.
        ''' </summary>
        Private _NameEnglish As New TString("English cable type", True, "", "", "Cat_General")
        Private _NameFinnish As New TString("Finnish cable type", True)
        Private _NameFrench As New TString("French cable type", True)
        Private _NameGerman As New TString("German cable type", True)
        Private _NameHungarian As New TString("Hungarian cable type", True)
        Private _NameIcelandic As New TString("Icelandic cable type", True)
        Private _NameItalian As New TString("Italian cable type", True)
        Private _NameNorwegian As New TString("Norwegian cable type", True)
        Private _NamePolish As New TString("Polish cable type", True)
        Private _NamePortuguese As New TString("Portuguese cable type", True)
        Private _NameRomanian As New TString("Romanian cable type", True)
        Private _NameRussian As New TString("Russian cable type", True)
        Private _NameSlovak As New TString("Slovak cable type", True)
        Private _NameSlovenian As New TString("Slovenian cable type", True)
        Private _NameSpanish As New TString("Spanish cable type", True)
        Private _NameSwedish As New TString("Swedish cable type", True)
        Private _NameTurkish As New TString("Turkish cable type", True)
        ''' <summary>
        ''' The application texts mirror the name fields, one per language. Unlike the Greek name,
        ''' the Greek application text starts with placeholder text.
        ''' </summary>
        Private _ApplicationGreek As New TString("Greek Application", True)
        Private _ApplicationCzech As New TString("Czech Application", True)
        Private _ApplicationDanish As New TString("Danish Application", True)
        Private _ApplicationDutch As New TString("Dutch Application", True)
        ''' <summary>
        ''' The Application getter and setter use this field for "english" and for any language they
        ''' do not list.
        ''' </summary>
        Private _ApplicationEnglish As New TString("English Application", True, "", "", "Cat_General")
        Private _ApplicationFinnish As New TString("Finnish Application", True)
        Private _ApplicationFrench As New TString("French Application", True)
        Private _ApplicationGerman As New TString("German Application", True)
        Private _ApplicationHungarian As New TString("Hungarian Application", True)
        Private _ApplicationIcelandic As New TString("Icelandic Application", True)
        Private _ApplicationItalian As New TString("Italian Application", True)
        Private _ApplicationNorwegian As New TString("Norwegian Application", True)
        Private _ApplicationPolish As New TString("Polish Application", True)
        Private _ApplicationPortuguese As New TString("Portuguese Application", True)
        Private _ApplicationRomanian As New TString("Romanian Application", True)
        Private _ApplicationRussian As New TString("Russian Application", True)
        Private _ApplicationSlovak As New TString("Slovak Application", True)
        Private _ApplicationSlovenian As New TString("Slovenian Application", True)
        Private _ApplicationSpanish As New TString("Spanish Application", True)
        Private _ApplicationSwedish As New TString("Swedish Application", True)
        Private _ApplicationTurkish As New TString("Turkish Application", True)
        ''' <summary>
        ''' Free-text standards references. All four start empty and pass straight through their
        ''' properties.
        ''' </summary>
        Private _InternationalStandards As New TString("", True, , , "Cat_Standards")
        Private _NationalStandards As New TString("", True, , , "Cat_Standards")
        Private _FlameRetardantAccordingTo As New TString("", True, , , "Cat_Standards")
        Private _LowSmokeZeroHalogenAccordingTo As New TString("", True, , , "Cat_Standards")
        ''' <summary>
        ''' Each construction setting is stored as an integer wrapper. The matching property
        ''' converts it to and from its enum, and each one starts at 0 except Sheath.
        ''' </summary>
        Private _Conductor As New TInteger(0, , , , , 1, , , , "Cat_Construction")
        Private _Insulation As New TInteger(0, , , , , 1, , , , "Cat_Construction")
        Private _Bedding As New TInteger(0, , , , , 1, , , , "Cat_Construction")
        Private _ConcentricConductor As New TInteger(0, , , , , 1, , , , "Cat_Construction")
        Private _Screen As New TInteger(0, , , , , 1, , , , "Cat_Construction")
        Private _Armour As New TInteger(0, , , , , 1, , , , "Cat_Construction")
        ''' <summary>
        ''' Sheath starts at 1, unlike the other construction fields, which start at 0.
        ''' IsInsulatedWire reads this value through the Sheath property.
        ''' </summary>
        Private _Sheath As New TInteger(1, , , , , 1, , , , "Cat_Construction")
        Private _SheathColor As New TInteger(0, , , , , 1, , , , "Cat_Construction")
        ''' <summary>
        ''' The maximum temperature starts at 70, and the short-circuit maximum on the next line
        ''' starts at 160. Both are read and written as Double through their properties.
        ''' </summary>
        Private _MaxTemperature As New TDoubleU(70, 201, , "N0", , , , , , , "Cat_MaxTemperature")
        Private _MaxTemperatureShortCircuit As New TDoubleU(160, , , "N0", , , , , , , "Cat_MaxTemperature")
        ''' <summary>
        ''' Image is the general picture path. GetImage returns it whenever the picture for the
        ''' requested pole count is empty.
        ''' </summary>
        Private _Image As New TString("", True, , , "Cat_IndicativePicture")
        Private _ImageOnePole As New TString("", True, , , "Cat_IndicativePicture")
        Private _ImageTwoPole As New TString("", True, , , "Cat_IndicativePicture")
        Private _ImageThreePole As New TString("", True, , , "Cat_IndicativePicture")
        Private _ImageFourPole As New TString("", True, , , "Cat_IndicativePicture")
        Private _ImageFivePole As New TString("", True, , , "Cat_IndicativePicture")
        ''' <summary>
        ''' The URL list has no handlers attached. URLs returns this field rather than building a
        ''' new list.
        ''' </summary>
        Private _Urls As New TList(Of Url)()
        ''' <summary>
        ''' Five cable lists, one per core count from 1 to 5. The constructor wires each list's
        ''' AddedItem and RemovedItem events. The Has*PoleCables, Default* and Permitted* members
        ''' look only at whether each list is empty.
        ''' </summary>
        Private _Cables1Cored As New TList(Of Cable)
        Private _Cables2Cored As New TList(Of Cable)
        Private _Cables3Cored As New TList(Of Cable)
        Private _Cables4Cored As New TList(Of Cable)
        Private _Cables5Cored As New TList(Of Cable)
        ''' <summary>
        ''' Both schema objects are built in field initializers that pass Me. In VB these run before
        ''' the constructor body, so the schemas exist before any cable handlers are attached.
        ''' </summary>
        Private _NameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, , , , , , , , False, "Cat_General")
        Private _ApplicationSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, , , , , , , , False, "Cat_General")
#End Region

        ''' <summary>
        ''' Attaches the same two handlers to all five lists, so membership in any list keeps
        ''' Cable.Type pointing at this type. A sixth list would need its own pair of AddHandler
        ''' calls here; otherwise its cables would keep whatever Type they had before.
        ''' </summary>
        Public Sub New()
            AddHandler Me._Cables1Cored.AddedItem, AddressOf Cables_AddedItem
            AddHandler Me._Cables1Cored.RemovedItem, AddressOf Cables_RemovedItem
            AddHandler Me._Cables2Cored.AddedItem, AddressOf Cables_AddedItem
            AddHandler Me._Cables2Cored.RemovedItem, AddressOf Cables_RemovedItem
            AddHandler Me._Cables3Cored.AddedItem, AddressOf Cables_AddedItem
            AddHandler Me._Cables3Cored.RemovedItem, AddressOf Cables_RemovedItem
            AddHandler Me._Cables4Cored.AddedItem, AddressOf Cables_AddedItem
            AddHandler Me._Cables4Cored.RemovedItem, AddressOf Cables_RemovedItem
            AddHandler Me._Cables5Cored.AddedItem, AddressOf Cables_AddedItem
            AddHandler Me._Cables5Cored.RemovedItem, AddressOf Cables_RemovedItem
        End Sub

        ''' <summary>
        ''' Overwrites the cable's Type with this instance. If the same cable is added to a list of
        ''' another type, the later addition wins.
        ''' </summary>
        Private Sub Cables_AddedItem(ByVal Sender As IList(Of Cable), ByVal Item As Cable)
            Item.Type = Me
        End Sub
        ''' <summary>
        ''' Sets Type to Nothing on every removal, with no check of the cable's current Type.
        ''' Removing a cable from one list therefore clears its Type even if it still sits in
        ''' another list or has since been claimed by another type.
        ''' </summary>
        Private Sub Cables_RemovedItem(ByVal Sender As IList(Of Cable), ByVal Item As Cable)
            Item.Type = Nothing
        End Sub

#Region "Properties"
        ''' <summary>
        ''' This and the next seven construction properties convert between their enum and the
        ''' stored integer wrapper. They do no checking of their own, so any value the enum can hold
        ''' is passed through.
        ''' </summary>
        Public Property Conductor As CableConductor
            Get
                Return Me._Conductor.Value
            End Get
            Set(ByVal Value As CableConductor)
                Me._Conductor.Value = Value
            End Set
        End Property
        Public Property Insulation As CableInsulation
            Get
                Return Me._Insulation.Value
            End Get
            Set(ByVal Value As CableInsulation)
                Me._Insulation.Value = Value
            End Set
        End Property
        Public Property Bedding As CableBedding
            Get
                Return Me._Bedding.Value
            End Get
            Set(ByVal Value As CableBedding)
                Me._Bedding.Value = Value
            End Set
        End Property
        Public Property ConcentricConductor As CableConcentricConductor
            Get
                Return Me._ConcentricConductor.Value
            End Get
            Set(ByVal Value As CableConcentricConductor)
                Me._ConcentricConductor.Value = Value
            End Set
        End Property
        Public Property Screen As CableScreen
            Get
                Return Me._Screen.Value
            End Get
            Set(ByVal Value As CableScreen)
                Me._Screen.Value = Value
            End Set
        End Property
        Public Property Armour As CableArmour
            Get
                Return Me._Armour.Value
            End Get
            Set(ByVal Value As CableArmour)
                Me._Armour.Value = Value
            End Set
        End Property
        Public Property Sheath As CableSheath
            Get
                Return Me._Sheath.Value
            End Get
            Set(ByVal Value As CableSheath)
                Me._Sheath.Value = Value
            End Set
        End Property
        Public Property SheathColor As CableSheathColor
            Get
                Return Me._SheathColor.Value
            End Get
            Set(ByVal Value As CableSheathColor)
                Me._SheathColor.Value = Value
            End Set
        End Property
        ''' <summary>
        ''' Converts the Armour enum to Boolean, so an underlying value of 0 gives False and any
        ''' other value gives True. Every non-zero armour kind counts as armoured.
        ''' </summary>
        Public ReadOnly Property IsArmoured As Boolean
            Get
                Return Me.Armour
            End Get
        End Property
        ''' <summary>
        ''' True only when the sheath is exactly CableSheath.None. Every other sheath value,
        ''' including the starting value of the _Sheath field, is compared against None as it
        ''' stands.
        ''' </summary>
        Public ReadOnly Property IsInsulatedWire As Boolean
            Get
                Return Sheath = CableSheath.None
            End Get
        End Property
        ''' <summary>
        ''' TPE and PVC give 115, as does Mineral. Every other insulation gives 143.
        ''' </summary>
        Public ReadOnly Property k As Double
            Get
                ' Any insulation value not named in these Case lines takes the Case Else branch.
                ' That includes values added to the enum later, so a new insulation needing the
                ' lower figure must be listed here.
                Select Case Me.Insulation
                    Case Elements.CableInsulation.TPE, Elements.CableInsulation.PVC : Return 115
                    Case Elements.CableInsulation.Mineral : Return 115
                    Case Else : Return 143
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Aluminium gives 0.0287, and every other conductor material gives 0.018. Aluminium's
        ''' value is 0.0287 / 0.018 = about 1.6 times the others'.
        ''' </summary>
        Public ReadOnly Property resistivity As Double
            Get
                ' Only Aluminium is singled out. Any other conductor value, including one added to
                ' the enum later, takes the Case Else figure.
                Select Case Me.Conductor
                    Case CableConductor.Aluminium : Return 0.0287
                    Case Else : Return 0.018
                End Select
            End Get
        End Property
        ''' <summary>
        ''' The getter returns the full Double that the setter stores, so 70.1 reads back as 70.1.
        ''' </summary>
        Public Property MaxTemperature As Double
            Get
                Return Me._MaxTemperature.Value
            End Get
            Set(ByVal value As Double)
                Me._MaxTemperature.Value = value
            End Set
        End Property
        Public Property MaxTemperatureShortCircuit As Double
            Get
                Return Me._MaxTemperatureShortCircuit.Value
            End Get
            Set(ByVal value As Double)
                Me._MaxTemperatureShortCircuit.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the display text in three steps: the designation, then the old designation in
        ''' brackets if it is worth showing, then the rated voltage caption if a voltage is set.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim result As String
            ' Or evaluates both tests. The old designation is dropped when it is blank after
            ' trimming or when it equals Designation exactly, so for example "A" with old
            ' designation "A" shows only "A".
            If Me.OldDesignation.Trim = "" Or Me.OldDesignation = Me.Designation Then
                result = Me.Designation
            Else
                ' The format puts two spaces before the bracket and a trailing space after it.
                ' With Designation "A", OldDesignation "B" and a voltage caption "C", the result
                ' is "A  (B)  C", with two spaces before "C".
                result = $"{Me.Designation}  ({Me.OldDesignation}) "
            End If
            ' With no rated voltage set, the text ends after the designation part, and any
            ' trailing space from the bracketed form is kept.
            If (Me.CableRatedVoltage IsNot Nothing) Then
                result = result & $" {Me.CableRatedVoltage.Caption}"
            End If
            Return result
        End Function
#End Region

#Region "ISerializable"

        ''' <summary>
        ''' Implements ISerializable.guid. Assigning it replaces the identity drawn at construction.
        ''' </summary>
        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return Me._GUID
            End Get
            Set(ByVal Value As Guid)
                Me._GUID = Value
            End Set
        End Property
        ''' <summary>
        ''' IsDummy starts False and passes straight through to its Boolean wrapper.
        ''' </summary>
        Public Property IsDummy As Boolean
            Get
                Return Me._IsDummy.Value
            End Get
            Set(ByVal Value As Boolean)
                Me._IsDummy.Value = Value
            End Set
        End Property
        Public Property IsSolarCable As Boolean
            Get
                Return Me._IsSolarCable.Value
            End Get
            Set(ByVal Value As Boolean)
                Me._IsSolarCable.Value = Value
            End Set
        End Property
        ''' <summary>
        ''' Reads and writes the integer wrapper through the CableTypeIndex enum. A stored integer
        ''' with no matching enum member is still returned as that number.
        ''' </summary>
        Public Property ID As CableTypeIndex
            Get
                Return Me._ID.Value
            End Get
            Set(ByVal Value As CableTypeIndex)
                Me._ID.Value = Value
            End Set
        End Property
        Public Property OldDesignation As String
            Get
                Return Me._OldDesignation.Value
            End Get
            Set(ByVal Value As String)
                Me._OldDesignation.Value = Value
            End Set
        End Property
        Public Property Designation As String
            Get
                Return Me._Designation.Value
            End Get
            Set(ByVal Value As String)
                Me._Designation.Value = Value
            End Set
        End Property
        Public Property BehaviourinFire As String
            Get
                Return Me._BehaviourInFire.Value
            End Get
            Set(ByVal Value As String)
                Me._BehaviourInFire.Value = Value
            End Set
        End Property
        Public Property TestVoltagekV As Double
            Get
                Return Me._TestVoltagekV.Value
            End Get
            Set(ByVal Value As Double)
                Me._TestVoltagekV.Value = Value
            End Set
        End Property
#End Region

#Region "Public functions"
        ''' <summary>
        ''' True only when the 4-core list is the sole non-empty list. And evaluates all five
        ''' counts, with no short-circuit. PermittedNumberOfPolesFor1Phase uses this as its entry
        ''' for 4 poles, and DefaultNumberOfPolesFor1Phase tests it first.
        ''' </summary>
        Public ReadOnly Property HasOnly4PoleCables As Boolean
            Get
                Return Me._Cables1Cored.Count = 0 And Me._Cables2Cored.Count = 0 And Me._Cables3Cored.Count = 0 And Me._Cables4Cored.Count <> 0 And Me._Cables5Cored.Count = 0
            End Get
        End Property
        ''' <summary>
        ''' True only when the 1-core list is the sole non-empty list. For example, a type with
        ''' 1-core and 3-core cables gives False.
        ''' </summary>
        Public ReadOnly Property HasOnly1PoleCables As Boolean
            Get
                Return Me._Cables1Cored.Count <> 0 And Me._Cables2Cored.Count = 0 And Me._Cables3Cored.Count = 0 And Me._Cables4Cored.Count = 0 And Me._Cables5Cored.Count = 0
            End Get
        End Property
        ''' <summary>
        ''' Each Has*PoleCables property is True when the list for that core count holds at least
        ''' one cable. The default-pole and permitted-pole members are built from these five tests.
        ''' </summary>
        Public ReadOnly Property Has1PoleCables As Boolean
            Get
                Return Me._Cables1Cored.Count <> 0
            End Get
        End Property
        Public ReadOnly Property Has2PoleCables As Boolean
            Get
                Return Me._Cables2Cored.Count <> 0
            End Get
        End Property
        Public ReadOnly Property Has3PoleCables As Boolean
            Get
                Return Me._Cables3Cored.Count <> 0
            End Get
        End Property
        Public ReadOnly Property Has4PoleCables As Boolean
            Get
                Return Me._Cables4Cored.Count <> 0
            End Get
        End Property
        Public ReadOnly Property Has5PoleCables As Boolean
            Get
                Return Me._Cables5Cored.Count <> 0
            End Get
        End Property
        ''' <summary>
        ''' The default indexer, so cableType(1) gives the single-phase default. Any other integer,
        ''' whether 0, 2, 3 or negative, takes the three-phase branch.
        ''' </summary>
        Default Public ReadOnly Property DefaultNumberOfPoles(Phases As Integer) As Integer
            Get
                If Phases = 1 Then
                    Return DefaultNumberOfPolesFor1Phase
                Else
                    Return DefaultNumberOfPolesFor3Phases
                End If
            End Get
        End Property
        ''' <summary>
        ''' Picks a pole count in a fixed order of preference: 4 when only 4-core cables exist, then
        ''' 3, 1, 4, 5, 2, and 0 when all lists are empty. For example, 1-core plus 4-core gives 1,
        ''' 2-core plus 4-core gives 4, and 3-core plus 5-core gives 3.
        ''' </summary>
        Public ReadOnly Property DefaultNumberOfPolesFor1Phase As Integer
            Get
                If Me.HasOnly4PoleCables Then
                    Return 4
                ElseIf Me.Has3PoleCables Then
                    Return 3
                ElseIf Me.Has1PoleCables Then
                    Return 1
                ElseIf Me.Has4PoleCables Then
                    Return 4
                ElseIf Me.Has5PoleCables Then
                    Return 5
                ElseIf Me.Has2PoleCables Then
                    Return 2
                Else
                    Return 0
                End If
            End Get
        End Property
        ''' <summary>
        ''' Prefers the highest of 5, 4 and 3, then 1, then 2, and returns 0 when all lists are
        ''' empty. For example, 3-core plus 5-core gives 5, 1-core plus 2-core gives 1, and only
        ''' 2-core gives 2.
        ''' </summary>
        Public ReadOnly Property DefaultNumberOfPolesFor3Phases As Integer
            Get
                If Me.Has5PoleCables Then
                    Return 5
                ElseIf Me.Has4PoleCables Then
                    Return 4
                ElseIf Me.Has3PoleCables Then
                    Return 3
                ElseIf Me.Has1PoleCables Then
                    Return 1
                ElseIf Me.Has2PoleCables Then
                    Return 2
                Else
                    Return 0
                End If
            End Get
        End Property
        ''' <summary>
        ''' Passes straight through to its Boolean wrapper, which starts False, as does
        ''' InstallationInGound below.
        ''' </summary>
        Public Property FlatCableWithProtectiveConductor As Boolean
            Get
                Return Me._FlatCableWithProtectiveConductor.Value
            End Get
            Set(ByVal Value As Boolean)
                Me._FlatCableWithProtectiveConductor.Value = Value
            End Set
        End Property
        Public Property InstallationInGound As Boolean
            Get
                Return Me._InstallationInGound.Value
            End Get
            Set(ByVal Value As Boolean)
                Me._InstallationInGound.Value = Value
            End Set
        End Property
        ''' <summary>
        ''' Nothing is a valid value. ToString checks for it before reading Caption.
        ''' </summary>
        Public Property CableRatedVoltage As CableRatedVoltage
            Get
                Return Me._CableRatedVoltage.Obj
            End Get
            Set(ByVal value As CableRatedVoltage)
                Me._CableRatedVoltage.Obj = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the _Urls field rather than building a new list.
        ''' </summary>
        Public ReadOnly Property URLs As ExtendedList(Of Url)
            Get
                Return Me._Urls
            End Get
        End Property
        ''' <summary>
        ''' A fixed resource name, the same for every instance and independent of any stored value.
        ''' </summary>
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return "Electrical.LibraryObjects.CableType"
            End Get
        End Property
        Public Property Image As String
            Get
                Return Me._Image.Value
            End Get
            Set(ByVal Value As String)
                Me._Image.Value = Value
            End Set
        End Property
        Public Property ImageOnePole As String
            Get
                Return Me._ImageOnePole.Value
            End Get
            Set(ByVal Value As String)
                Me._ImageOnePole.Value = Value
            End Set
        End Property
        Public Property ImageTwoPole As String
            Get
                Return Me._ImageTwoPole.Value
            End Get
            Set(ByVal Value As String)
                Me._ImageTwoPole.Value = Value
            End Set
        End Property
        Public Property ImageThreePole As String
            Get
                Return Me._ImageThreePole.Value
            End Get
            Set(ByVal Value As String)
                Me._ImageThreePole.Value = Value
            End Set
        End Property
        Public Property ImageFourPole As String
            Get
                Return Me._ImageFourPole.Value
            End Get
            Set(ByVal Value As String)
                Me._ImageFourPole.Value = Value
            End Set
        End Property
        Public Property ImageFivePole As String
            Get
                Return Me._ImageFivePole.Value
            End Get
            Set(ByVal Value As String)
                Me._ImageFivePole.Value = Value
            End Set
        End Property
        ''' <summary>
        ''' Builds a dictionary of the five per-pole pictures on every call. If the requested entry
        ''' is empty, the general Image is returned; VB's = "" also matches Nothing. For example,
        ''' with ImageThreePole empty and Image "a.png", GetImage(3) returns "a.png". A pole count
        ''' outside 1 to 5 is not a key, so the dictionary indexer throws KeyNotFoundException.
        ''' </summary>
        Public ReadOnly Property GetImage(poles As Integer) As String
            Get
                Dim dctImages As New Dictionary(Of Integer, String) From {{1, ImageOnePole},
                                                                          {2, ImageTwoPole},
                                                                          {3, ImageThreePole},
                                                                          {4, ImageFourPole},
                                                                          {5, ImageFivePole}}
                If dctImages(poles) = "" Then
                    Return Image
                Else
                    Return dctImages(poles)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Standards texts pass straight through to their string wrappers, as do the next three
        ''' properties.
        ''' </summary>
        Public Property InternationalStandards As String
            Get
                Return Me._InternationalStandards.Value
            End Get
            Set(ByVal Value As String)
                Me._InternationalStandards.Value = Value
            End Set
        End Property
        Public Property NationalStandards As String
            Get
                Return Me._NationalStandards.Value
            End Get
            Set(ByVal Value As String)
                Me._NationalStandards.Value = Value
            End Set
        End Property
        Public Property FlameRetardantAccordingTo As String
            Get
                Return Me._FlameRetardantAccordingTo.Value
            End Get
            Set(ByVal Value As String)
                Me._FlameRetardantAccordingTo.Value = Value
            End Set
        End Property
        Public Property LowSmokeZeroHalogenAccordingTo As String
            Get
                Return Me._LowSmokeZeroHalogenAccordingTo.Value
            End Get
            Set(ByVal Value As String)
                Me._LowSmokeZeroHalogenAccordingTo.Value = Value
            End Set
        End Property


        ''' <summary>
        ''' Returns False at once when no cable of this pole count lacks a yellow-green conductor,
        ''' which includes an empty list. Otherwise it returns True when any cable of that pole
        ''' count has a positive Nmm2 that differs from mm2. For 3 and 4 poles, both filters are
        ''' left at All.
        ''' </summary>
        Public ReadOnly Property HasReducedNeutralCableConductor(ByVal poles As Integer) As Boolean
            Get
                Dim cbCables_review = Me.GetCables(poles).ToList()
                ' Only the presence of a cable without a yellow-green conductor matters here. The
                ' cable found is not reused in the second search.
                Dim cbProto = cbCables_review.FirstOrDefault(Function(c) Not c.HasYellowGreenConductor)

                If cbProto Is Nothing Then Return False
                cbCables_review = Me.GetCables(poles).ToList()

                ' This search runs over every cable of the pole count, including ones that do have
                ' a yellow-green conductor. For example, a cable with mm2 35 and Nmm2 16 matches,
                ' while Nmm2 0 or Nmm2 35 does not.
                Dim cbReducedN = cbCables_review.FirstOrDefault(Function(c) c.Nmm2 > 0 AndAlso c.Nmm2 <> c.mm2)
                ' The integer 0 or 1 is converted to the Boolean return type, so 0 gives False and
                ' 1 gives True.
                Return If(cbReducedN Is Nothing, 0, 1)
            End Get
        End Property
        ''' <summary>
        ''' List.TrueForAll returns True for an empty list. A pole count with no cables, or one
        ''' outside 1 to 5, therefore reports True.
        ''' </summary>
        Public ReadOnly Property HasAllCablesYellowGreenConductor(ByVal poles As Integer) As Boolean
            Get
                Dim cbCables_review = Me.GetCables(poles).ToList()
                Return cbCables_review.TrueForAll(Function(c) c.HasYellowGreenConductor)
            End Get
        End Property

        ''' <summary>
        ''' Always returns a new ExtendedList. Adding to it or removing from it changes none of this
        ''' type's lists and sets no Cable.Type. The three-pole and four-pole filters apply only to
        ''' 3 and 4 poles; 1, 2 and 5 copy the whole list. The filter tests are made by each cable's
        ''' MatchesThreePolesFilter and MatchesFourPolesFilter.
        ''' </summary>
        Public ReadOnly Property GetCables(ByVal Poles As Integer,
                                           Optional ByVal FourPoleFilter As Cable.FourPolesCablesFilter = Cable.FourPolesCablesFilter.All,
                                           Optional ByVal ThreePoleFilter As Cable.ThreePolesCablesFilter = Cable.ThreePolesCablesFilter.All) As ExtendedList(Of Cable)
            Get
                Dim Result As New ExtendedList(Of Cable)
                Select Case Poles
                    Case 1 : Result.AddRange(Me._Cables1Cored)
                    Case 2 : Result.AddRange(Me._Cables2Cored)
                    Case 3
                        For Each cbl In Me._Cables3Cored
                            If cbl.MatchesThreePolesFilter(ThreePoleFilter) Then Result.Add(cbl)
                        Next
                    Case 4
                        For Each cbl In Me._Cables4Cored
                            If cbl.MatchesFourPolesFilter(FourPoleFilter) Then Result.Add(cbl)
                        Next

                    Case 5
                        Result.AddRange(Me._Cables5Cored)
                    Case Else
                        ' A pole count outside 1 to 5 yields an empty list rather than Nothing, so
                        ' callers can iterate without a null check.
                        Result = New ExtendedList(Of Cable)
                End Select
                Return Result
            End Get
        End Property
        ''' <summary>
        ''' Copies the result of GetCables(Poles, FourPoleFilter) into a plain List, with the
        ''' three-pole filter left at All. The result is a new list each call.
        ''' </summary>
        Public ReadOnly Property GetCables_Unused(ByVal GroupingType As GroupingTypes, ByVal Poles As Integer, Optional ByVal Arrangement As String = "", Optional ByVal FourPoleFilter As Cable.FourPolesCablesFilter = Cable.FourPolesCablesFilter.All) As IList(Of Cable)
            Get
                Dim result As New List(Of Cable)
                Dim found As Boolean

                For Each cbl As Cable In Me.GetCables(Poles, FourPoleFilter)
                    found = True
                    result.Add(cbl)
                Next

                Return result
            End Get
        End Property
        ''' <summary>
        ''' This overload is chosen when the second argument is a GroupingTypes value rather than a
        ''' four-pole filter. It takes GetCables(Poles) with both filters at All and keeps only
        ''' cables with mm2 of at least 1. For example, 0.75 is dropped and 1 is kept.
        ''' </summary>
        Public ReadOnly Property GetCables(Poles As Integer, GroupingType As GroupingTypes) As IList(Of Cable)
            Get
                Dim result As New List(Of Cable)
                For Each cbl In Me.GetCables(Poles)
                    If cbl.mm2 >= 1 Then result.Add(cbl)
                Next
                Return result
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Concatenates the five lists in core order 1 to 5 into a new List. A cable held in two
        ''' lists appears twice, and changes to the result do not reach this type.
        ''' </summary>
        Public ReadOnly Property GetAllCoreCables As List(Of Cable)
            Get
                Dim result As New List(Of Cable)

                result.AddRange(Me._Cables1Cored)
                result.AddRange(Me._Cables2Cored)
                result.AddRange(Me._Cables3Cored)
                result.AddRange(Me._Cables4Cored)
                result.AddRange(Me._Cables5Cored)

                Return result
            End Get
        End Property
        ''' <summary>
        ''' Returns the _CablesNCored field for 1 to 5 rather than a copy. For any other pole count
        ''' it returns a fresh empty list that is not stored, so anything added to it is lost.
        ''' </summary>
        Public ReadOnly Property Cables(Poles As Integer) As ExtendedList(Of Cable)
            Get
                Select Case Poles
                    Case 1 : Return Me.Cables1Cored
                    Case 2 : Return Me.Cables2Cored
                    Case 3 : Return Me.Cables3Cored
                    Case 4 : Return Me.Cables4Cored
                    Case 5 : Return Me.Cables5Cored
                    Case Else : Return New ExtendedList(Of Cable)()
                End Select
            End Get
        End Property
        ''' <summary>
        ''' This and the next four properties return the stored list fields. Additions meant to set
        ''' Cable.Type must go through those fields, whose events the constructor handles, and not
        ''' through lists built by GetCables or GetAllCoreCables.
        ''' </summary>
        Public ReadOnly Property Cables1Cored As ExtendedList(Of Cable)
            Get
                Return Me._Cables1Cored
            End Get
        End Property
        Public ReadOnly Property Cables2Cored As ExtendedList(Of Cable)
            Get
                Return Me._Cables2Cored
            End Get
        End Property
        Public ReadOnly Property Cables3Cored As ExtendedList(Of Cable)
            Get
                Return Me._Cables3Cored
            End Get
        End Property
        Public ReadOnly Property Cables4Cored As ExtendedList(Of Cable)
            Get
                Return Me._Cables4Cored
            End Get
        End Property
        Public ReadOnly Property Cables5Cored As ExtendedList(Of Cable)
            Get
                Return Me._Cables5Cored
            End Get
        End Property

        ''' <summary>
        ''' Reads the current application language on every access and lowercases it with the
        ''' invariant culture, so "German" and "GERMAN" both select the German name. Languages not
        ''' listed return the English name. The same instance can show different text after the
        ''' application language changes.
        ''' </summary>
        Public Property Name As String
            Get
                Select Case VelmeMex.Applications.Application.Current.Language.ToLowerInvariant
                    Case "greek" : Return Me.NameGreek
                    Case "czech" : Return Me.NameCzech
                    Case "danish" : Return Me.NameDanish
                    Case "dutch" : Return Me.NameDutch
                    Case "english" : Return Me.NameEnglish
                    Case "finnish" : Return Me.NameFinnish
                    Case "french" : Return Me.NameFrench
                    Case "german" : Return Me.NameGerman
                    Case "hungarian" : Return Me.NameHungarian
                    Case "icelandic" : Return Me.NameIcelandic
                    Case "italian" : Return Me.NameItalian
                    Case "norwegian" : Return Me.NameNorwegian
                    Case "polish" : Return Me.NamePolish
                    Case "portuguese" : Return Me.NamePortuguese
                    Case "romanian" : Return Me.NameRomanian
                    Case "russian" : Return Me.NameRussian
                    Case "slovak" : Return Me.NameSlovak
                    Case "slovenian" : Return Me.NameSlovenian
                    Case "spanish" : Return Me.NameSpanish
                    Case "swedish" : Return Me.NameSwedish
                    Case "turkish" : Return Me.NameTurkish
                    Case Else : Return Me.NameEnglish
                End Select
            End Get
            Set(ByVal Value As String)
                ' Setting Name under a language that is not listed sets the English name, which
                ' the getter reads.
                Select Case VelmeMex.Applications.Application.Current.Language.ToLowerInvariant
                    Case "greek" : Me.NameGreek = Value
                    Case "czech" : Me.NameCzech = Value
                    Case "danish" : Me.NameDanish = Value
                    Case "dutch" : Me.NameDutch = Value
                    Case "english" : Me.NameEnglish = Value
                    Case "finnish" : Me.NameFinnish = Value
                    Case "french" : Me.NameFrench = Value
                    Case "german" : Me.NameGerman = Value
                    Case "hungarian" : Me.NameHungarian = Value
                    Case "icelandic" : Me.NameIcelandic = Value
                    Case "italian" : Me.NameItalian = Value
                    Case "norwegian" : Me.NameNorwegian = Value
                    Case "polish" : Me.NamePolish = Value
                    Case "portuguese" : Me.NamePortuguese = Value
                    Case "romanian" : Me.NameRomanian = Value
                    Case "russian" : Me.NameRussian = Value
                    Case "slovak" : Me.NameSlovak = Value
                    Case "slovenian" : Me.NameSlovenian = Value
                    Case "spanish" : Me.NameSpanish = Value
                    Case "swedish" : Me.NameSwedish = Value
                    Case "turkish" : Me.NameTurkish = Value
                    Case Else : Me.NameEnglish = Value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Each language property passes straight through to its own wrapper. Name and its setter
        ''' choose among them by the current language.
        ''' </summary>
        Public Property NameGreek As String
            Get
                Return Me._NameGreek.Value
            End Get
            Set(ByVal Value As String)
                Me._NameGreek.Value = Value
            End Set
        End Property
        Public Property NameCzech As String
            Get
                Return Me._NameCzech.Value
            End Get
            Set(ByVal Value As String)
                Me._NameCzech.Value = Value
            End Set
        End Property
        Public Property NameDanish As String
            Get
                Return Me._NameDanish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameDanish.Value = Value
            End Set
        End Property
        Public Property NameDutch As String
            Get
                Return Me._NameDutch.Value
            End Get
            Set(ByVal Value As String)
                Me._NameDutch.Value = Value
            End Set
        End Property
        Public Property NameEnglish As String
            Get
                Return Me._NameEnglish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameEnglish.Value = Value
            End Set
        End Property
        Public Property NameFinnish As String
            Get
                Return Me._NameFinnish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameFinnish.Value = Value
            End Set
        End Property
        Public Property NameFrench As String
            Get
                Return Me._NameFrench.Value
            End Get
            Set(ByVal Value As String)
                Me._NameFrench.Value = Value
            End Set
        End Property
        Public Property NameGerman As String
            Get
                Return Me._NameGerman.Value
            End Get
            Set(ByVal Value As String)
                Me._NameGerman.Value = Value
            End Set
        End Property
        Public Property NameHungarian As String
            Get
                Return Me._NameHungarian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameHungarian.Value = Value
            End Set
        End Property
        Public Property NameIcelandic As String
            Get
                Return Me._NameIcelandic.Value
            End Get
            Set(ByVal Value As String)
                Me._NameIcelandic.Value = Value
            End Set
        End Property
        Public Property NameItalian As String
            Get
                Return Me._NameItalian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameItalian.Value = Value
            End Set
        End Property
        Public Property NameNorwegian As String
            Get
                Return Me._NameNorwegian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameNorwegian.Value = Value
            End Set
        End Property
        Public Property NamePolish As String
            Get
                Return Me._NamePolish.Value
            End Get
            Set(ByVal Value As String)
                Me._NamePolish.Value = Value
            End Set
        End Property
        Public Property NamePortuguese As String
            Get
                Return Me._NamePortuguese.Value
            End Get
            Set(ByVal Value As String)
                Me._NamePortuguese.Value = Value
            End Set
        End Property
        Public Property NameRomanian As String
            Get
                Return Me._NameRomanian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameRomanian.Value = Value
            End Set
        End Property
        Public Property NameRussian As String
            Get
                Return Me._NameRussian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameRussian.Value = Value
            End Set
        End Property
        Public Property NameSlovak As String
            Get
                Return Me._NameSlovak.Value
            End Get
            Set(ByVal Value As String)
                Me._NameSlovak.Value = Value
            End Set
        End Property
        Public Property NameSlovenian As String
            Get
                Return Me._NameSlovenian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameSlovenian.Value = Value
            End Set
        End Property
        Public Property NameSpanish As String
            Get
                Return Me._NameSpanish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameSpanish.Value = Value
            End Set
        End Property
        Public Property NameSwedish As String
            Get
                Return Me._NameSwedish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameSwedish.Value = Value
            End Set
        End Property
        Public Property NameTurkish As String
            Get
                Return Me._NameTurkish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameTurkish.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Follows the same language selection as Name. The current language is read on each call,
        ''' it is lowercased invariantly, and unlisted languages fall back to the English
        ''' application text.
        ''' </summary>
        Public Property Application As String
            Get
                Select Case VelmeMex.Applications.Application.Current.Language.ToLowerInvariant
                    Case "greek" : Return Me.ApplicationGreek
                    Case "czech" : Return Me.ApplicationCzech
                    Case "danish" : Return Me.ApplicationDanish
                    Case "dutch" : Return Me.ApplicationDutch
                    Case "english" : Return Me.ApplicationEnglish
                    Case "finnish" : Return Me.ApplicationFinnish
                    Case "french" : Return Me.ApplicationFrench
                    Case "german" : Return Me.ApplicationGerman
                    Case "hungarian" : Return Me.ApplicationHungarian
                    Case "icelandic" : Return Me.ApplicationIcelandic
                    Case "italian" : Return Me.ApplicationItalian
                    Case "norwegian" : Return Me.ApplicationNorwegian
                    Case "polish" : Return Me.ApplicationPolish
                    Case "portuguese" : Return Me.ApplicationPortuguese
                    Case "romanian" : Return Me.ApplicationRomanian
                    Case "russian" : Return Me.ApplicationRussian
                    Case "slovak" : Return Me.ApplicationSlovak
                    Case "slovenian" : Return Me.ApplicationSlovenian
                    Case "spanish" : Return Me.ApplicationSpanish
                    Case "swedish" : Return Me.ApplicationSwedish
                    Case "turkish" : Return Me.ApplicationTurkish
                    Case Else : Return Me.ApplicationEnglish
                End Select
            End Get
            Set(ByVal Value As String)
                ' Writes only the field for the current language, or the English field when the
                ' language is not listed. The other languages keep their earlier values.
                Select Case VelmeMex.Applications.Application.Current.Language.ToLowerInvariant
                    Case "greek" : Me.ApplicationGreek = Value
                    Case "czech" : Me.ApplicationCzech = Value
                    Case "danish" : Me.ApplicationDanish = Value
                    Case "dutch" : Me.ApplicationDutch = Value
                    Case "english" : Me.ApplicationEnglish = Value
                    Case "finnish" : Me.ApplicationFinnish = Value
                    Case "french" : Me.ApplicationFrench = Value
                    Case "german" : Me.ApplicationGerman = Value
                    Case "hungarian" : Me.ApplicationHungarian = Value
                    Case "icelandic" : Me.ApplicationIcelandic = Value
                    Case "italian" : Me.ApplicationItalian = Value
                    Case "norwegian" : Me.ApplicationNorwegian = Value
                    Case "polish" : Me.ApplicationPolish = Value
                    Case "portuguese" : Me.ApplicationPortuguese = Value
                    Case "romanian" : Me.ApplicationRomanian = Value
                    Case "russian" : Me.ApplicationRussian = Value
                    Case "slovak" : Me.ApplicationSlovak = Value
                    Case "slovenian" : Me.ApplicationSlovenian = Value
                    Case "spanish" : Me.ApplicationSpanish = Value
                    Case "swedish" : Me.ApplicationSwedish = Value
                    Case "turkish" : Me.ApplicationTurkish = Value
                    Case Else : Me.ApplicationEnglish = Value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Each language property passes straight through to its own wrapper. Application and its
        ''' setter choose among them by the current language.
        ''' </summary>
        Public Property ApplicationGreek As String
            Get
                Return Me._ApplicationGreek.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationGreek.Value = Value
            End Set
        End Property
        Public Property ApplicationCzech As String
            Get
                Return Me._ApplicationCzech.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationCzech.Value = Value
            End Set
        End Property
        Public Property ApplicationDanish As String
            Get
                Return Me._ApplicationDanish.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationDanish.Value = Value
            End Set
        End Property
        Public Property ApplicationDutch As String
            Get
                Return Me._ApplicationDutch.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationDutch.Value = Value
            End Set
        End Property
        Public Property ApplicationEnglish As String
            Get
                Return Me._ApplicationEnglish.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationEnglish.Value = Value
            End Set
        End Property
        Public Property ApplicationFinnish As String
            Get
                Return Me._ApplicationFinnish.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationFinnish.Value = Value
            End Set
        End Property
        Public Property ApplicationFrench As String
            Get
                Return Me._ApplicationFrench.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationFrench.Value = Value
            End Set
        End Property
        Public Property ApplicationGerman As String
            Get
                Return Me._ApplicationGerman.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationGerman.Value = Value
            End Set
        End Property
        Public Property ApplicationHungarian As String
            Get
                Return Me._ApplicationHungarian.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationHungarian.Value = Value
            End Set
        End Property
        Public Property ApplicationIcelandic As String
            Get
                Return Me._ApplicationIcelandic.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationIcelandic.Value = Value
            End Set
        End Property
        Public Property ApplicationItalian As String
            Get
                Return Me._ApplicationItalian.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationItalian.Value = Value
            End Set
        End Property
        Public Property ApplicationNorwegian As String
            Get
                Return Me._ApplicationNorwegian.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationNorwegian.Value = Value
            End Set
        End Property
        Public Property ApplicationPolish As String
            Get
                Return Me._ApplicationPolish.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationPolish.Value = Value
            End Set
        End Property
        Public Property ApplicationPortuguese As String
            Get
                Return Me._ApplicationPortuguese.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationPortuguese.Value = Value
            End Set
        End Property
        Public Property ApplicationRomanian As String
            Get
                Return Me._ApplicationRomanian.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationRomanian.Value = Value
            End Set
        End Property
        Public Property ApplicationRussian As String
            Get
                Return Me._ApplicationRussian.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationRussian.Value = Value
            End Set
        End Property
        Public Property ApplicationSlovak As String
            Get
                Return Me._ApplicationSlovak.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationSlovak.Value = Value
            End Set
        End Property
        Public Property ApplicationSlovenian As String
            Get
                Return Me._ApplicationSlovenian.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationSlovenian.Value = Value
            End Set
        End Property
        Public Property ApplicationSpanish As String
            Get
                Return Me._ApplicationSpanish.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationSpanish.Value = Value
            End Set
        End Property
        Public Property ApplicationSwedish As String
            Get
                Return Me._ApplicationSwedish.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationSwedish.Value = Value
            End Set
        End Property
        Public Property ApplicationTurkish As String
            Get
                Return Me._ApplicationTurkish.Value
            End Get
            Set(ByVal Value As String)
                Me._ApplicationTurkish.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Searches linearly through GetAllCoreCables, which rebuilds the combined list on every
        ''' call, in core order 1 to 5. It returns the first cable whose guid matches and Nothing
        ''' when none does. Both Guids are turned into strings in the same default format, so the
        ''' comparison gives the same result as comparing the Guids directly.
        ''' </summary>
        Public ReadOnly Property GetCable(ByVal GUID As Guid) As Cable
            Get
                For Each Cable As Cable In Me.GetAllCoreCables
                    If Cable.guid.ToString = GUID.ToString Then
                        Return Cable
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Phases equal to 1 selects the single-phase map. Every other value, including 0 and 3,
        ''' selects the three-phase map with its optional argument left False.
        ''' </summary>
        Public ReadOnly Property PermittedNumberOfPoles(ByVal Phases As Integer) As IDictionary(Of Integer, Boolean)
            Get
                If Phases = 1 Then
                    Return Me.PermittedNumberOfPolesFor1Phase
                Else
                    Return Me.PermittedNumberOfPolesFor3Phases
                End If
            End Get
        End Property
        ''' <summary>
        ''' Keys 1 to 5 are always present, so looking up any of them never throws. 4 poles is
        ''' permitted only when 4-core cables are the only kind, and 5 poles is never permitted. For
        ''' example, a type with 3-core and 4-core cables gives True for 3 and False for 1, 2, 4 and
        ''' 5.
        ''' </summary>
        Public ReadOnly Property PermittedNumberOfPolesFor1Phase() As Dictionary(Of Integer, Boolean)
            Get
                Dim RetVal As New Dictionary(Of Integer, Boolean) From {{1, Me.Has1PoleCables},
                                                                        {2, Me.Has2PoleCables},
                                                                        {3, Me.Has3PoleCables},
                                                                        {4, Me.HasOnly4PoleCables},
                                                                        {5, False}}
                Return RetVal
            End Get
        End Property
        ''' <summary>
        ''' Keys 1 to 5 are always present, and 2 poles is never permitted here. The other entries
        ''' each reflect whether that list is non-empty. For example, a type with 1-core, 2-core and
        ''' 4-core cables gives True for 1 and 4 and False for 2, 3 and 5.
        ''' </summary>
        Public ReadOnly Property PermittedNumberOfPolesFor3Phases(Optional IsPermit3polecableFor3PhaseLoad As Boolean = False) As Dictionary(Of Integer, Boolean)
            Get
                Dim RetVal As New Dictionary(Of Integer, Boolean) From {{1, Me.Has1PoleCables},
                                                                        {2, False},
                                                                        {3, Me.Has3PoleCables},
                                                                        {4, Me.Has4PoleCables},
                                                                        {5, Me.Has5PoleCables}}
                Return RetVal
            End Get
        End Property

    End Class
End Namespace
