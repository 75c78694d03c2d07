' Models how cables are installed and grouped under the IEC 60364 rules, and turns that into
' inputs for current-carrying capacity: the factors fTheta (temperature), fH (grouping), fG (soil
' resistivity) and fd, the Imax table and column to read, description text and pictures. Each
' setter writes a TInteger backing field and then calls HandleChange. Unless _lPreventAutoChanges
' is raised, HandleChange runs UpdateRestrictions to keep the method inside
' PermitedInstallationMethods, resets the item number to the method's first permitted item, and
' asks the cable to recalculate. The constructor, GetCopy and the two factory properties raise
' that flag while they assign, so these side effects stay off during set-up. The Imax tables are
' shared arrays built on first request; row 0 holds conductor sizes and each later row holds one
' labelled table column.
Imports System.Drawing
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units.ElectricCurrent
Imports VelmeMex.Units.Temperature
Imports VelmeMex.Reflection
Imports VelmeMex.FileSystem
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Elements
Partial Public Class GroupingIEC60364
    Inherits GroupingBase
    ''' <summary>
    ''' The flag is raised around InitializeProperties, so any setter run during set-up passes
    ''' through HandleChange without restriction checks, item-number resets or cable recalculation,
    ''' and only raises OnPropertyChange. The flag is cleared at the end so that later edits get the
    ''' full behaviour.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        _lPreventAutoChanges = True
        Me.InitializeProperties()
        Me.UpdateRestrictions("")
        _lPreventAutoChanges = False
    End Sub
    ''' <summary>
    ''' Starts from CopyUtil.GetCopy and then assigns _Cable, CableType, CablePoles and libCable
    ''' onto the copy from this instance. The copy's own flag is raised for those four assignments,
    ''' so its setters do not enforce restrictions, reset its item number or call CalculateCable
    ''' while the copy is only partly set up. The flag is lowered before the copy is returned, so
    ''' the copy reacts normally to later edits.
    ''' </summary>
    Public Overrides Function GetCopy() As GroupingBase
        Dim Copy As GroupingIEC60364 = CopyUtil.GetCopy(Of GroupingIEC60364)(Me)
        Copy._lPreventAutoChanges = True
        ' _Cable is assigned before the setters that follow. If any of them ran HandleChange with
        ' the flag down, the cast to Cable there would need a cable object already in place.
        Copy._Cable = _Cable
        Copy.CableType = CableType
        Copy.CablePoles = CablePoles
        Copy.libCable = libCable
        Copy._lPreventAutoChanges = False
        Return Copy
    End Function
    Public Overrides ReadOnly Property Standard() As ElectricalStandard
        Get
            Return ElectricalStandard.IEC60364
        End Get
    End Property
#Region "Properties"
    ''' <summary>
    ''' Stored as an integer and exposed as CableTraysRunnings through a cast; it starts at 0. The
    ''' method E and F pictures treat any value other than Horizontal as vertical. The method E
    ''' grouping lookup tests Horizontal and Vertical explicitly and returns 1 for any other value.
    ''' </summary>
    Private _CableTraysRunning As New TInteger(0)
    Public Property CableTraysRunning() As CableTraysRunnings
        Get
            Return _CableTraysRunning.Value
        End Get
        Set(ByVal Value As CableTraysRunnings)
            ' Each setter in this file stores the value before it calls HandleChange with its
            ' NameOf name. UpdateRestrictions and the item-number reset therefore already see the
            ' new value when they run.
            _CableTraysRunning.Value = Value
            HandleChange(NameOf(CableTraysRunning))
        End Set
    End Property
    ''' <summary>
    ''' Starts at 1 and is read only when building the item text. VoidHeights.H1_5_to_5 selects the
    ''' smaller-void wording with reference method B2; any other value selects the larger-void
    ''' wording with B1. It only matters for the items that IsVoidheightRequired lists.
    ''' </summary>
    Private _VoidHeight As New TInteger(1)
    Public Property VoidHeight() As VoidHeights
        Get
            Return _VoidHeight.Value
        End Get
        Set(ByVal Value As VoidHeights)
            _VoidHeight.Value = Value
            HandleChange(NameOf(VoidHeight))
        End Set
    End Property
    Public Overrides ReadOnly Property ResourceFile() As String
        Get
            Return ResexFile
        End Get
    End Property

    ''' <summary>
    ''' One dictionary shared by all instances. It stays Nothing until Strings is first read.
    ''' </summary>
    Private Shared _resx As Dictionary(Of String, String) = Nothing
    Private Shared ReadOnly Property Strings() As Dictionary(Of String, String)
        Get
            ' Loaded on the first read, in the application language that is current at that
            ' moment. Later reads reuse the same dictionary for as long as _resx stays set.
            If _resx Is Nothing Then _resx = ResourceFiles.LoadLocalizedObjectInfo(ResexFile, VelmeMex.Applications.Application.Current.Language)
            Return _resx
        End Get
    End Property
    ''' <summary>
    ''' Never throws on a missing key. For example, GetString("Foo") with no such entry returns
    ''' "Foo, Resource not found", so a missing resource shows up as visible text in descriptions
    ''' and item names instead of raising an exception.
    ''' </summary>
    Private Shared ReadOnly Property GetString(ByVal Key As String) As String
        Get
            If Not Strings.ContainsKey(Key) Then
                Return $"{Key}, Resource not found"
            End If
            Return Strings(Key)
        End Get
    End Property
    ''' <summary>
    ''' Gives the same picture as InstallationMethodItemNoImage: both build the file path from the
    ''' current item number.
    ''' </summary>
    Public Overrides ReadOnly Property InstallationTypeImage() As System.Drawing.Image
        Get
            Return GetImageForInstallationMethodItemNo(Me.InstallationMethodItemNo)
        End Get
    End Property
    ''' <summary>
    ''' Interpolating the enum prints its member name, for example "B2" or "D1", after the localized
    ''' label. The label does not switch to Greek letters the way GetInstallationMethodDescription
    ''' does.
    ''' </summary>
    Public Overrides ReadOnly Property ReferenceMethod As String
        Get
            Return $"{SimpleLocalization.L("Reference Method", "Πρότυπη μέθοδος")} : {InstallationMethod}"
        End Get
    End Property
    ''' <summary>
    ''' Picks one of six method E pictures. Item 31 depends on tray direction and on clearance; any
    ''' direction other than Horizontal counts as vertical and any clearance other than Touching
    ''' counts as spaced. Every other item number depends only on the clearance and uses image 7 or
    ''' 8. For example, item 33 with spaced cables returns image 8.
    ''' </summary>
    Public Function GetImageForInstallationMethod_E() As Image
        If InstallationMethodItemNo = 31 Then
            If CableTraysRunning = CableTraysRunnings.Horizontal Then
                ' Method E
                If AirClearance = AirClearances.Touching Then
                    Return Utils.GetImage("electrical\iec60364_method_e_image1.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_e_image2.png")
                End If
            Else ' vertical
                If AirClearance = AirClearances.Touching Then
                    Return Utils.GetImage("electrical\iec60364_method_e_image3.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_e_image4.png")
                End If
            End If
        Else ' 32, 33, 34, 35
            If AirClearance = AirClearances.Touching Then
                Return Utils.GetImage("electrical\iec60364_method_e_image7.png")
            Else
                Return Utils.GetImage("electrical\iec60364_method_e_image8.png")
            End If
        End If
    End Function
    ''' <summary>
    ''' Mirrors the method E picker but keys on the single-core formation, Line versus any other
    ''' formation, instead of the clearance. For item 31 the tray direction chooses images 1 or 4
    ''' (horizontal) and 2 or 5 (vertical). All other item numbers use image 3 for Line and image 6
    ''' otherwise.
    ''' </summary>
    Public Function GetImageForInstallationMethod_F() As Image
        If InstallationMethodItemNo = 31 Then
            If CableTraysRunning = CableTraysRunnings.Horizontal Then
                If AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then
                    Return Utils.GetImage("electrical\iec60364_method_f_image1.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_f_image4.png")
                End If
            Else ' vertical
                If AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then
                    Return Utils.GetImage("electrical\iec60364_method_f_image2.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_f_image5.png")
                End If
            End If
        Else ' 32, 33, 34, 35
            If AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then
                Return Utils.GetImage("electrical\iec60364_method_f_image3.png")
            Else
                Return Utils.GetImage("electrical\iec60364_method_f_image6.png")
            End If
        End If
    End Function
    ''' <summary>
    ''' Only Horizontal selects image 1. Every other SingleCoreFlatSpaced value, Spaced included,
    ''' selects image 2.
    ''' </summary>
    Public Function GetImageForInstallationMethod_G() As Image
        Select Case SingleCoreFlatMethod_G
            Case SingleCoreFlatSpaced.Horizontal
                Return Utils.GetImage("electrical\iec60364_method_g_image1.png")
            Case Else
                Return Utils.GetImage("electrical\iec60364_method_g_image2.png")
        End Select
    End Function
    ''' <summary>
    ''' Gives one picture per touching arrangement. The same enum value also selects the row of the
    ''' grouping table in Findk2FromAirArrangmentCablesTouching, so the picture and the factor come
    ''' from the same choice.
    ''' </summary>
    Public Function GetImageForAirArrangmentTouchingMethod_A_to_F() As Image
        Select Case AirArrangmentTouchingIndex
            Case AirArrangmentCablesTouchings.BunchedInAir
                Return Utils.GetImage("electrical\electrical-cable-d1.gif")
            Case AirArrangmentCablesTouchings.SingleLayerOnWall
                Return Utils.GetImage("electrical\electrical-cable-d2.gif")
            Case AirArrangmentCablesTouchings.SingleLayerUnderCeiling
                Return Utils.GetImage("electrical\electrical-cable-d4.gif")
            Case AirArrangmentCablesTouchings.SingleLayerOnCableTray
                Return Utils.GetImage("electrical\electrical-cable-n1.gif")
            Case AirArrangmentCablesTouchings.SingleLayerOnLadder
                Return Utils.GetImage("electrical\electrical-cable-n5.gif")
            Case Else
                Return Utils.GetImage("")
        End Select
    End Function
    ''' <summary>
    ''' Shared so that callers can preview any item number without an instance. The number goes
    ''' straight into the file name, so 31 gives "electrical\iec60364_item_no_31.png". Nothing
    ''' checks that the number is one of the permitted items.
    ''' </summary>
    Public Shared Function GetImageForInstallationMethodItemNo(ByVal ItemNo As Int32) As Image
        Return Utils.GetImage($"electrical\iec60364_item_no_{ItemNo}.png")
    End Function
    ''' <summary>
    ''' Chooses a picture from the method, the pole count (1 means single-core) and the phase count.
    ''' D2 splits four ways, by single-core or not and by one phase or more. Any method other than
    ''' D2 takes the second branch, where single-core cables split by phase count and every
    ''' multi-core cable gets one picture.
    ''' </summary>
    Public Function GetImageForInstallationMethod_D() As Image
        If InstallationMethod = IEC60364_InstallationMethod.D2 Then
            'D2
            If CablePoles = 1 Then
                ' single core cable
                If Phases = 1 Then
                    Return Utils.GetImage("electrical\iec60364_method_d2_image3.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_d2_image4.png")
                End If
            Else ' multi core cable
                If Phases = 1 Then
                    Return Utils.GetImage("electrical\iec60364_method_d2_image1.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_d2_image2.png")
                End If
            End If
        Else
            'D1
            If CablePoles = 1 Then
                ' single core cable
                If Phases = 1 Then
                    Return Utils.GetImage("electrical\iec60364_method_d2_image3.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_d2_image2.png")
                End If
            Else ' multi core cable
                Return Utils.GetImage("electrical\iec60364_method_d1_image1.png")
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a new instance on every read, so each caller gets its own object to change. The
    ''' presets are assigned with the flag raised. None of them is checked against
    ''' PermitedInstallationMethods, and none triggers the item-number reset or a cable
    ''' recalculation. That is why the method and its item number are both set explicitly.
    ''' </summary>
    Public Shared ReadOnly Property LowVoltageGrouping() As GroupingIEC60364
        Get
            Dim Res As New GroupingIEC60364
            Res._lPreventAutoChanges = True
            ' The cable type comes from the shared cable library by its index. With auto changes
            ' suppressed, this does not narrow the permitted methods here.
            Res.CableType = Libraries.Cables.SharedLib.GetCableType(CableTypeIndex.NYA)
            Res.AirTemperatureIndex = AmbientAirTemperatureIndex.Degrees30
            Res.AirClearance = AirClearances.Touching
            Res.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line
            Res.InstallationMethod = GroupingIEC60364.IEC60364_InstallationMethod.A1
            ' Item 1 is the first entry that PermitedInstallationMethodItemNos lists for A1. It is
            ' the same value HandleChange would have chosen after switching to A1.
            Res.InstallationMethodItemNo = 1
            Res._lPreventAutoChanges = False
            Return Res
        End Get
    End Property
    ''' <summary>
    ''' Follows the same pattern as LowVoltageGrouping with a different library cable type. It also
    ''' sets NumberOfCircuits to 1 explicitly, again with every automatic reaction suppressed.
    ''' </summary>
    Public Shared ReadOnly Property MediumVoltageGrouping() As GroupingIEC60364
        Get
            Dim Res As New GroupingIEC60364
            Res._lPreventAutoChanges = True
            Res.CableType = Libraries.Cables.SharedLib.GetCableType(CableTypeIndex.N2XSY)
            Res.InstallationMethod = GroupingIEC60364.IEC60364_InstallationMethod.A1
            Res.InstallationMethodItemNo = 1
            Res.AirTemperatureIndex = AmbientAirTemperatureIndex.Degrees30
            Res.AirClearance = AirClearances.Touching
            Res.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line
            Res.NumberOfCircuits = 1
            Res._lPreventAutoChanges = False
            Return Res
        End Get
    End Property

    ''' <summary>
    ''' D1 and D2 are reported as Ground and every other method as Air, including E, F and G.
    ''' AmbientTemperature relies on this split to choose between the soil and air temperature.
    ''' </summary>
    Public Overrides ReadOnly Property GetGroupingType As GroupingTypes
        Get
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.D1, IEC60364_InstallationMethod.D2
                    Return GroupingTypes.Ground
                Case Else
                    Return GroupingTypes.Air
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Stored as an integer and cast to IEC60364_InstallationMethod. A change through the setter
    ''' makes HandleChange reset InstallationMethodItemNo to the new method's first permitted item.
    ''' </summary>
    Private _InstallationMethod As New TInteger(0)
    Public Property InstallationMethod() As IEC60364_InstallationMethod
        Get
            Return _InstallationMethod.Value
        End Get
        Set(ByVal Value As IEC60364_InstallationMethod)
            _InstallationMethod.Value = Value
            HandleChange(NameOf(InstallationMethod))
        End Set
    End Property
    ''' <summary>
    ''' Builds the lookup anew on every call and indexes it directly. A method value missing from
    ''' the dictionary raises KeyNotFoundException instead of returning a default.
    ''' </summary>
    Public Shared Function GetInstallationMethodGreekLetter(ByVal IM As IEC60364_InstallationMethod) As String
        Dim Dic As New Dictionary(Of IEC60364_InstallationMethod, String) From {
         {IEC60364_InstallationMethod.A1, "A1"},
         {IEC60364_InstallationMethod.A2, "A2"},
         {IEC60364_InstallationMethod.B1, "Β1"},
         {IEC60364_InstallationMethod.B2, "Β2"},
         {IEC60364_InstallationMethod.C, "Γ"},
         {IEC60364_InstallationMethod.D1, "Δ1"},
         {IEC60364_InstallationMethod.D2, "Δ2"},
         {IEC60364_InstallationMethod.E, "Ε"},
         {IEC60364_InstallationMethod.F, "ΣΤ"},
         {IEC60364_InstallationMethod.G, "Ζ"}
        }
        Return Dic(IM)
    End Function
    ''' <summary>
    ''' The reference method as ELOT 60364 names it, in Greek letters (Β1, Γ, ...).
    ''' </summary>
    Public Shared Function GetInstallationMethodDescription(ByVal IM As IEC60364_InstallationMethod) As String
        Return GetInstallationMethodGreekLetter(IM)
    End Function
    ''' <summary>
    ''' The reference method as the standard names it: Greek letters for ELOT 60364, the IEC
    ''' letters (A1 ... G) for the others.
    ''' </summary>
    Public Shared Function GetInstallationMethodDescription(ByVal Standard As ElectricalStandard, ByVal IM As IEC60364_InstallationMethod) As String
        ' Only ELOT60364 gets the translated names. For any other standard the enum member name is
        ' returned, so D2 gives "D2".
        If Standard = ElectricalStandard.ELOT60364 Then Return GetInstallationMethodGreekLetter(IM)
        Return IM.ToString()
    End Function
    ''' <summary>
    ''' Starts at 1, the first permitted item for A1. HandleChange resets it whenever the method,
    ''' the single-core formation or the method G arrangement changes, and UpdateRestrictions resets
    ''' it when it replaces the method. Setting the number directly is not checked against
    ''' PermitedInstallationMethodItemNos.
    ''' </summary>
    Private _InstallationMethodItemNo As New TInteger(1)
    Public Property InstallationMethodItemNo() As Int32
        Get
            Return _InstallationMethodItemNo.Value
        End Get
        Set(ByVal Value As Int32)
            _InstallationMethodItemNo.Value = Value
            HandleChange(NameOf(InstallationMethodItemNo))
        End Set
    End Property
    ''' <summary>
    ''' Index from 1 to 7 into the soil-resistivity arrays; it starts at 6.
    ''' SoilThermalResistivityValue shows index 6 as 2.5 K*m/W, and Findk3FromIEC60364 turns it into
    ''' k3 = 1.0 for both D1 and D2, because entry 6 - 1 = 5 of each array is 1.0.
    ''' </summary>
    Private _SoilThermalResistivity As New TInteger(6)
    Public Property SoilthermalResistivityIndex() As IEC60364SoilThermalResistivityIndex
        Get
            Return _SoilThermalResistivity.Value
        End Get
        Set(ByVal Value As IEC60364SoilThermalResistivityIndex)
            _SoilThermalResistivity.Value = Value
            HandleChange(NameOf(SoilthermalResistivityIndex))
        End Set
    End Property
    ''' <summary>
    ''' Its numeric value is used directly as the row index of the grouping table in
    ''' Findk2FromAirArrangmentCablesTouching. That table has rows 0 to 4, so the enum values must
    ''' fall in that range and follow that row order.
    ''' </summary>
    Private _AirArrangmentTouchingIndex As New TInteger(0)
    Public Property AirArrangmentTouchingIndex() As AirArrangmentCablesTouchings
        Get
            Return _AirArrangmentTouchingIndex.Value
        End Get
        Set(ByVal Value As AirArrangmentCablesTouchings)
            _AirArrangmentTouchingIndex.Value = Value
            HandleChange(NameOf(AirArrangmentTouchingIndex))
        End Set
    End Property
    ''' <summary>
    ''' Read by the method G picture and by TableNameUsedToGetImax, which compares it with Spaced. A
    ''' change through the setter also resets the item number through HandleChange.
    ''' </summary>
    Private _SingleCoreFlatMethod_G As New TInteger(0)
    Public Property SingleCoreFlatMethod_G() As SingleCoreFlatSpaced
        Get
            Return _SingleCoreFlatMethod_G.Value
        End Get
        Set(ByVal Value As SingleCoreFlatSpaced)
            _SingleCoreFlatMethod_G.Value = Value
            HandleChange(NameOf(SingleCoreFlatMethod_G))
        End Set
    End Property
    ''' <summary>
    ''' Central reaction to every property change. With auto changes allowed, it first re-applies
    ''' the restrictions and then reacts by name, compared in lower case. A new method, formation or
    ''' G arrangement resets the item number; several cable-related names rerun CalculateCable;
    ''' libcable does so only for a cable flagged as manual. Example: choosing G for a multi-core
    ''' PVC cable makes UpdateRestrictions replace it with E, the first permitted entry, and the
    ''' reset then picks item 31. OnPropertyChange runs in every case, even while changes are
    ''' suppressed.
    ''' </summary>
    Protected Overrides Sub HandleChange(ByVal PropertyName As String)
        If _lPreventAutoChanges = False Then
            UpdateRestrictions(PropertyName)
            ' ToLowerInvariant lets these literals match NameOf names written in any case,
            ' including names raised from outside this file such as libcable.
            Select Case PropertyName.ToLowerInvariant
                Case "installationmethod", "airsinglecorecablearrangment", "singlecoreflatmethod_g"
                    ' Written to the backing field instead of the property, so no nested
                    ' HandleChange and no separate change notification is raised for the item
                    ' number. For example, switching to D1 stores item 70.
                    _InstallationMethodItemNo.Value = InstallationMethod_Default_Item_No
                Case "cablepoles", "libcablepoles", "peseparateconductorcheck",
                "peseparateconductormanually", "cablereducedneutralflag"
                    ' The cast needs _Cable to hold a Cable object whenever these names change
                    ' with auto changes on. A null _Cable ends in NullReferenceException and
                    ' another object type in InvalidCastException.
                    CType(_Cable, Cable).CalculateCable(True, False)
                Case "libcable"
                    ' A new library cable only triggers a recalculation for a cable marked as
                    ' manual. Otherwise the cable is left as it is.
                    If CType(_Cable, Cable).ManuallyFlag Then
                        CType(_Cable, Cable).CalculateCable(True, False)
                    End If
            End Select
        End If
        ' Listeners are notified after all the adjustments above, so a handler that reads
        ' InstallationMethodItemNo already sees the reset value.
        OnPropertyChange(PropertyName)
    End Sub
    ''' <summary>
    ''' Returns at once while changes are suppressed, which also stops recursion. It raises the flag
    ''' itself before assigning, so the HandleChange that its own assignments trigger skips this
    ''' method and the item-number reset and only raises OnPropertyChange. Example: when the cable
    ''' becomes an insulated wire while the method is C, the method becomes A1, and item 20, which
    ''' is not in A1's list, becomes 1.
    ''' </summary>
    Protected Overrides Sub UpdateRestrictions(PropertyName As String)
        If _lPreventAutoChanges Then Exit Sub
        ' The base checks run before the flag is raised, so any property the base sets still goes
        ' through HandleChange with auto changes on.
        MyBase.UpdateRestrictions(PropertyName)
        _lPreventAutoChanges = True
        If Not PermitedInstallationMethods.Contains(InstallationMethod) Then
            ' Index 0 is safe here because PermitedInstallationMethods adds at least one method on
            ' every branch.
            InstallationMethod = PermitedInstallationMethods(0)
            ' The item number is checked only inside this branch. While the current method stays
            ' permitted, the item number is left untouched by this method.
            If Not PermitedInstallationMethodItemNos.Contains(InstallationMethodItemNo) Then InstallationMethodItemNo = PermitedInstallationMethodItemNos(0)
        End If
        _lPreventAutoChanges = False
    End Sub
    ''' <summary>
    ''' Lists the methods the current cable allows; the order matters because entry 0 is the
    ''' fallback in UpdateRestrictions. Insulated wires get A1 and B1. Mineral cables get C, E, F
    ''' and G. Other single-core cables get F, A2, B2, C and G, plus D1 and D2 if the cable type
    ''' allows installation in the ground. Other multi-core cables get E, A2, B2 and C, with the
    ''' same optional D1 and D2. Every branch adds entries, so the list is never empty.
    ''' </summary>
    Public ReadOnly Property PermitedInstallationMethods() As List(Of IEC60364_InstallationMethod)
        Get
            Dim Res As New List(Of IEC60364_InstallationMethod)
            ' Checked before the insulation, so an insulated wire is limited to A1 and B1 whatever
            ' its insulation or pole count.
            If CableType.IsInsulatedWire Then
                Res.Add(IEC60364_InstallationMethod.A1)
                Res.Add(IEC60364_InstallationMethod.B1)
            Else
                Select Case Insulation
                    Case CableInsulation.Mineral
                        Res.Add(IEC60364_InstallationMethod.C)
                        Res.Add(IEC60364_InstallationMethod.E)
                        Res.Add(IEC60364_InstallationMethod.F)
                        Res.Add(IEC60364_InstallationMethod.G)
                    Case Else
                        Select Case CablePoles
                            Case 1
                                Res.Add(IEC60364_InstallationMethod.F)
                                Res.Add(IEC60364_InstallationMethod.A2)
                                Res.Add(IEC60364_InstallationMethod.B2)
                                Res.Add(IEC60364_InstallationMethod.C)
                                ' Ground methods depend on the cable type's own flag. Without it,
                                ' D1 and D2 are not permitted, and UpdateRestrictions moves a
                                ' buried grouping back to the first air method.
                                If CableType.InstallationInGound Then
                                    Res.Add(IEC60364_InstallationMethod.D1)
                                    Res.Add(IEC60364_InstallationMethod.D2)
                                End If
                                Res.Add(IEC60364_InstallationMethod.G)
                            Case Else
                                Res.Add(IEC60364_InstallationMethod.E)
                                Res.Add(IEC60364_InstallationMethod.A2)
                                Res.Add(IEC60364_InstallationMethod.B2)
                                Res.Add(IEC60364_InstallationMethod.C)
                                If CableType.InstallationInGound Then
                                    Res.Add(IEC60364_InstallationMethod.D1)
                                    Res.Add(IEC60364_InstallationMethod.D2)
                                End If

                        End Select
                End Select
            End If
            Return Res
        End Get
    End Property
    ''' <summary>
    ''' Item numbers allowed for the current method; the first one is the default that HandleChange
    ''' and UpdateRestrictions use. Some items belong to more than one method: 40 to 47 and 54
    ''' appear under both B1 and B2, and 31 to 35 under both E and F. The list follows only the
    ''' method, not the cable.
    ''' </summary>
    Public ReadOnly Property PermitedInstallationMethodItemNos() As List(Of Int32)
        Get
            Dim Res As New List(Of Int32)
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.A1
                    Res.Add(1)
                    Res.Add(12)
                    Res.Add(15)
                    Res.Add(16)
                Case IEC60364_InstallationMethod.A2
                    Res.Add(2)
                Case IEC60364_InstallationMethod.B1
                    Res.Add(4)
                    Res.Add(6)
                    Res.Add(7)
                    Res.Add(10)
                    Res.Add(40)
                    Res.Add(41)
                    Res.Add(42)
                    Res.Add(43)
                    Res.Add(44)
                    Res.Add(45)
                    Res.Add(46)
                    Res.Add(47)
                    Res.Add(50)
                    Res.Add(52)
                    Res.Add(54)
                    Res.Add(55)
                    Res.Add(56)
                    Res.Add(59)
                Case IEC60364_InstallationMethod.B2
                    Res.Add(5)
                    Res.Add(8)
                    Res.Add(9)
                    Res.Add(11)
                    Res.Add(40)
                    Res.Add(41)
                    Res.Add(42)
                    Res.Add(43)
                    Res.Add(44)
                    Res.Add(45)
                    Res.Add(46)
                    Res.Add(47)
                    Res.Add(51)
                    Res.Add(53)
                    Res.Add(54)
                    Res.Add(60)
                Case IEC60364_InstallationMethod.C
                    Res.Add(20)
                    Res.Add(21)
                    Res.Add(23)
                    Res.Add(30)
                    Res.Add(57)
                    Res.Add(58)
                Case IEC60364_InstallationMethod.D1
                    Res.Add(70)
                    Res.Add(71)
                Case IEC60364_InstallationMethod.D2
                    Res.Add(72)
                    Res.Add(73)
                Case IEC60364_InstallationMethod.E
                    ' 31 comes first, so it is E's default item even though 22 is listed before
                    ' 32.
                    Res.Add(31)
                    Res.Add(22)
                    Res.Add(32)
                    Res.Add(33)
                    Res.Add(34)
                    Res.Add(35)
                Case IEC60364_InstallationMethod.F
                    Res.Add(31)
                    Res.Add(32)
                    Res.Add(33)
                    Res.Add(34)
                    Res.Add(35)
                Case IEC60364_InstallationMethod.G
                    Res.Add(36)
            End Select
            Return Res
        End Get
    End Property
    ''' <summary>
    ''' True only for D1 and D2. IsAirTemperatureAvailable is its negation, so exactly one of the
    ''' two is true at any time.
    ''' </summary>
    Public ReadOnly Property IsGroundTemperatureAvailable() As Boolean
        Get
            Return InstallationMethod = IEC60364_InstallationMethod.D1 OrElse InstallationMethod = IEC60364_InstallationMethod.D2
        End Get
    End Property
    ''' <summary>
    ''' Reads the list again on every call. If the list were empty, Res(0) would throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property InstallationMethod_Default_Item_No() As Int32
        Get
            Dim Res As List(Of Int32) = Me.PermitedInstallationMethodItemNos
            Return Res(0)
        End Get
    End Property
    Public ReadOnly Property InstallationMethodItemNoImage() As Image
        Get
            Return GetImageForInstallationMethodItemNo(InstallationMethodItemNo)
        End Get
    End Property
    ''' <summary>
    ''' Passes this instance's pole count and void height to the shared builder. The text for items
    ''' 30 to 35 and for the void items therefore follows the current cable.
    ''' </summary>
    Public ReadOnly Property InstallationMethodItemNoName() As String
        Get
            Return GetInstallationMethodItemNoName(InstallationMethodItemNo, CablePoles, VoidHeight)
        End Get
    End Property
    Public ReadOnly Property IsAirTemperatureAvailable() As Boolean
        Get
            Return Not IsGroundTemperatureAvailable
        End Get
    End Property
    ''' <summary>
    ''' The predicates here and below divide the named methods into disjoint groups that match the
    ''' factor lookups. D1 and D2 use the ground tables, E and F the tray tables, G has a fixed
    ''' grouping factor of 1, and A1 to C share the touching-arrangement table.
    ''' </summary>
    Public ReadOnly Property IsInstallationMethod_D() As Boolean
        Get
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.D1, IEC60364_InstallationMethod.D2
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    Public ReadOnly Property IsInstallationMethod_EF() As Boolean
        Get
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.E, IEC60364_InstallationMethod.F
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    Public ReadOnly Property IsInstallationMethod_G() As Boolean
        Get
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.G
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    Public ReadOnly Property IsInstallationMethod_ABC() As Boolean
        Get
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.A1, IEC60364_InstallationMethod.A2, IEC60364_InstallationMethod.B1,
                    IEC60364_InstallationMethod.B2, IEC60364_InstallationMethod.C
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Duct clearance applies to D1 only and cable-to-cable clearance to D2 only. The same split
    ''' decides whether Description reports SoilConduitCableClearance or SoilPlainCableClearance,
    ''' and which grouping array fH reads.
    ''' </summary>
    Public ReadOnly Property IsPipeClearanceAvailable() As Boolean
        Get
            Return IsGroundTemperatureAvailable AndAlso InstallationMethod = IEC60364_InstallationMethod.D1
        End Get
    End Property
    Public ReadOnly Property IsCableClearanceAvailable() As Boolean
        Get
            Return IsGroundTemperatureAvailable AndAlso Not InstallationMethod = IEC60364_InstallationMethod.D1
        End Get
    End Property
    ''' <summary>
    ''' A pole count of 1 is the single-core case throughout this class, for example in
    ''' PermitedInstallationMethods, fH for D1 and the method D pictures.
    ''' </summary>
    Public ReadOnly Property IsCableFormationSinglePole() As Boolean
        Get
            Return CablePoles = 1
        End Get
    End Property
    ''' <summary>
    ''' Items 40 to 47 and 54 are exactly the items whose text in GetInstallationMethodItemNoName
    ''' changes with VoidHeight.
    ''' </summary>
    Public ReadOnly Property IsVoidheightRequired() As Boolean
        Get
            Select Case InstallationMethodItemNo
                Case 40 To 47, 54
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Names the table behind fH. G returns "-" because fH is fixed at 1 for it, and every method
    ''' without its own case (A1 to C) falls back to B.52.17.
    ''' </summary>
    Public Overrides ReadOnly Property TableFactorH() As String
        Get
            Dim strTable As String = SimpleLocalization.L("Table", "Πίνακας")
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.D1
                    Return $"{strTable} B.52.19"
                Case IEC60364_InstallationMethod.D2
                    Return $"{strTable} B.52.18"
                Case IEC60364_InstallationMethod.E
                    Return $"{strTable} B.52.20"
                Case IEC60364_InstallationMethod.F
                    Return $"{strTable} B.52.21"
                Case IEC60364_InstallationMethod.G
                    Return "-"
                Case Else
                    Return $"{strTable} B.52.17"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Ground methods cite the soil-temperature table and all others the air-temperature table,
    ''' matching the branch that fTheta takes.
    ''' </summary>
    Public Overrides ReadOnly Property TableFactorThita() As String
        Get
            Dim strTable As String = SimpleLocalization.L("Table", "Πίνακας")
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.D1, IEC60364_InstallationMethod.D2
                    Return $"{strTable} B.52.15"
                Case Else
                    Return $"{strTable} B.52.14"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Gives one table name for every method, even though fG differs from 1 only for D1 and D2.
    ''' </summary>
    Public Overrides ReadOnly Property TableFactorG() As String
        Get
            Dim strTable As String = SimpleLocalization.L("Table", "Πίνακας")
            Return $"{strTable} B.52.16"
        End Get
    End Property
    Public Overrides ReadOnly Property TableFactorD() As String
        Get
            Return "Table !!!"
        End Get
    End Property

    ''' <summary>
    ''' Grouping factor for multi-core cables under D1. Each circuit count has its own row; 20 or
    ''' more circuits, and any unmatched count such as 0, use the last row.
    ''' SoilConduitCableClearance, which must be 1 to 4, picks the column. Example: 3 circuits at
    ''' clearance 2 read {0.75, 0.85, 0.9, 0.95}(1) = 0.85. A single circuit returns 1 before any
    ''' index is used.
    ''' </summary>
    Private Function Findk2FromInstallationMethod_D1_multi_core_cables() As Double
        Dim Res As Double = 1
        If NumberOfCircuits = 1 Then Return Res
        Dim ArrRes() As Double
        Select Case NumberOfCircuits
            Case 2
                ArrRes = {0.85, 0.9, 0.95, 0.95}
            Case 3
                ArrRes = {0.75, 0.85, 0.9, 0.95}
            Case 4
                ArrRes = {0.7, 0.8, 0.85, 0.9}
            Case 5
                ArrRes = {0.65, 0.8, 0.85, 0.9}
            Case 6
                ArrRes = {0.6, 0.8, 0.8, 0.9}
            Case 7
                ArrRes = {0.57, 0.76, 0.8, 0.88}
            Case 8
                ArrRes = {0.54, 0.74, 0.78, 0.88}
            Case 9
                ArrRes = {0.52, 0.73, 0.77, 0.87}
            Case 10
                ArrRes = {0.49, 0.72, 0.76, 0.86}
            Case 11
                ArrRes = {0.47, 0.7, 0.75, 0.86}
            Case 12
                ArrRes = {0.45, 0.69, 0.74, 0.85}
            Case 13
                ArrRes = {0.44, 0.68, 0.73, 0.85}
            Case 14
                ArrRes = {0.42, 0.68, 0.72, 0.84}
            Case 15
                ArrRes = {0.41, 0.67, 0.72, 0.84}
            Case 16
                ArrRes = {0.39, 0.66, 0.71, 0.83}
            Case 17
                ArrRes = {0.38, 0.65, 0.7, 0.83}
            Case 18
                ArrRes = {0.37, 0.65, 0.7, 0.83}
            Case 19
                ArrRes = {0.35, 0.64, 0.69, 0.82}
            Case Else
                ArrRes = {0.34, 0.63, 0.68, 0.82}
        End Select
        ' Clearance values start at 1 and the array at 0. A value outside 1 to 4 throws
        ' IndexOutOfRangeException.
        Return ArrRes(SoilConduitCableClearance - 1)
    End Function
    ''' <summary>
    ''' Same layout as the multi-core D1 table but with single-core values; fH chooses between the
    ''' two by whether CablePoles exceeds 1. Example: 7 circuits at clearance 4 read {0.53, 0.66,
    ''' 0.76, 0.87}(3) = 0.87.
    ''' </summary>
    Private Function Findk2FromInstallationMethod_D1_single_core_cables() As Double
        Dim Res As Double = 1
        If NumberOfCircuits = 1 Then Return Res
        Dim ArrRes() As Double
        Select Case NumberOfCircuits
            Case 2
                ArrRes = {0.8, 0.9, 0.9, 0.95}
            Case 3
                ArrRes = {0.7, 0.8, 0.85, 0.9}
            Case 4
                ArrRes = {0.65, 0.75, 0.8, 0.9}
            Case 5
                ArrRes = {0.6, 0.7, 0.8, 0.9}
            Case 6
                ArrRes = {0.6, 0.7, 0.8, 0.9}
            Case 7
                ArrRes = {0.53, 0.66, 0.76, 0.87}
            Case 8
                ArrRes = {0.5, 0.63, 0.74, 0.87}
            Case 9
                ArrRes = {0.47, 0.61, 0.73, 0.86}
            Case 10
                ArrRes = {0.45, 0.59, 0.72, 0.85}
            Case 11
                ArrRes = {0.43, 0.57, 0.7, 0.85}
            Case 12
                ArrRes = {0.41, 0.56, 0.69, 0.84}
            Case 13
                ArrRes = {0.39, 0.54, 0.68, 0.84}
            Case 14
                ArrRes = {0.37, 0.53, 0.68, 0.83}
            Case 15
                ArrRes = {0.35, 0.52, 0.67, 0.83}
            Case 16
                ArrRes = {0.34, 0.51, 0.66, 0.83}
            Case 17
                ArrRes = {0.33, 0.5, 0.65, 0.82}
            Case 18
                ArrRes = {0.31, 0.49, 0.65, 0.82}
            Case 19
                ArrRes = {0.3, 0.48, 0.64, 0.82}
            Case Else
                ArrRes = {0.29, 0.47, 0.63, 0.81}
        End Select
        ' Uses the same 1-based clearance index as the multi-core table, so both tables accept the
        ' same range, 1 to 4.
        Return ArrRes(SoilConduitCableClearance - 1)
    End Function

    ''' <summary>
    ''' These three fields pair the labels k1, k2 and k3 with the .NET format string N2, which shows
    ''' two decimals. They match the fTheta, fH and fG factors, whose lookups below are named k1, k2
    ''' and k3.
    ''' </summary>
    Private _fThetaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k1", "N2")
    Private _fHSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k2", "N2")
    Private _fGSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k3", "N2")
    ''' <summary>
    ''' Temperature factor k1: buried methods D1 and D2 use the ground-temperature table and every
    ''' other method the air table.
    ''' </summary>
    Public Overrides ReadOnly Property fTheta() As Double
        Get
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.D1, IEC60364_InstallationMethod.D2
                    Return Findk1FromIEC60364_GroundTemperature()
                Case Else
                    Return Findk1FromIEC60364_AirTemperature()
            End Select
        End Get
    End Property
    ''' <summary>
    ''' k1 for buried cables. PVC uses one array and every other insulation the second, both indexed
    ''' by SoilTemperatureIndex from 1 to 12. Entry 4 is 1.0 in both arrays, so index 4 applies no
    ''' correction. For example, PVC at index 6 gives 0.89 and at index 12 gives 0.45.
    ''' </summary>
    Private Function Findk1FromIEC60364_GroundTemperature() As Double
        Dim ArrRes() As Double
        Select Case Insulation
            Case CableInsulation.PVC
                ArrRes = {1.1, 1.1, 1.05, 1, 0.95, 0.89, 0.84, 0.77, 0.71, 0.63, 0.55, 0.45}
            Case Else 'CableInsulation.XLPE
                ArrRes = {1.07, 1.07, 1.04, 1, 0.96, 0.93, 0.89, 0.85, 0.8, 0.76, 0.71, 0.65}
        End Select
        Return ArrRes(SoilTemperatureIndex - 1)
    End Function
    ''' <summary>
    ''' k1 in air. With no CableType it returns 1. Solar cables use their own four-step array,
    ''' indexed by AirTemperatureSolarCableIndex. Other cables use an eleven-step array, one for PVC
    ''' and one for any other insulation, indexed by AirTemperatureIndex, where index 5 gives 1.0.
    ''' For example, XLPE at index 7 gives 0.91 and PVC at index 2 gives 1.17.
    ''' </summary>
    Private Function Findk1FromIEC60364_AirTemperature() As Double
        If CableType Is Nothing = False Then
            Dim ArrRes() As Double
            ' Solar cables are checked before the insulation, so their factor ignores whether the
            ' insulation is PVC.
            If CableType.IsSolarCable Then 'Cs
                ArrRes = {1.0, 0.92, 0.84, 0.75}
                Return ArrRes(AirTemperatureSolarCableIndex - 1)
            Else
                Select Case Insulation
                    Case CableInsulation.PVC
                        ArrRes = {1.22, 1.17, 1.12, 1.06, 1.0, 0.94, 0.87, 0.79, 0.71, 0.61, 0.5}
                    Case Else 'CableInsulation.XLPE
                        ArrRes = {1.15, 1.12, 1.08, 1.04, 1.0, 0.96, 0.91, 0.87, 0.82, 0.76, 0.71}
                End Select
                ' AirTemperatureIndex must stay between 1 and 11; any other value throws
                ' IndexOutOfRangeException instead of clamping.
                Return ArrRes(AirTemperatureIndex - 1)
            End If
        End If
        Return 1
    End Function
    ''' <summary>
    ''' k2 for method E cables on trays. Item 31 picks one of four sub-tables by tray direction and
    ''' clearance; items 32 to 34 pick one of two by clearance only. Rows are tray counts and
    ''' columns circuit counts, both clamped to the last entry. Any other item number, such as 22 or
    ''' 35, and any direction or clearance value not listed, returns the initial 1.
    ''' </summary>
    Private Function Findk2FromInstallationMethod_Ε_multi_core_cables() As Double
        Dim Res As Double = 1
        Select Case InstallationMethodItemNo
            Case 31
                Select Case CableTraysRunning
                    Case CableTraysRunnings.Horizontal
                        Select Case AirClearance
                            Case AirClearances.Touching
                                Dim L As New List(Of Double())
                                L.Add({1, 0.88, 0.82, 0.79, 0.76, 0.73})
                                L.Add({1, 0.87, 0.8, 0.77, 0.73, 0.68})
                                L.Add({1, 0.86, 0.79, 0.76, 0.71, 0.66})
                                L.Add({1, 0.84, 0.77, 0.73, 0.68, 0.64})
                                ' A tray count of 1 to 3 maps to rows 0 to 2. Any other count,
                                ' including 0 or more than 3, uses the last row, 3.
                                Dim i As Int32 = 3
                                Select Case NumberOfCableTrays
                                    Case 1 To 3
                                        i = NumberOfCableTrays - 1
                                End Select
                                ' A circuit count of 1 to 4 maps to columns 0 to 3, 5 and 6 share
                                ' column 4, and any other count uses column 5. So 9 circuits read
                                ' the same value as 7.
                                Dim j As Int32 = 5
                                Select Case NumberOfCircuits
                                    Case 1 To 4
                                        j = NumberOfCircuits - 1
                                    Case 5, 6
                                        j = 4
                                End Select
                                ' Example: horizontal, touching, 2 trays and 5 circuits read
                                ' L(1)(4) = 0.73. With 5 trays the same circuits read L(3)(4) =
                                ' 0.68.
                                Return L(i)(j)
                            Case AirClearances.Spaced
                                Dim L As New List(Of Double())
                                L.Add({1, 1, 0.98, 0.95, 0.91})
                                L.Add({1, 0.99, 0.96, 0.92, 0.87})
                                L.Add({1, 0.98, 0.95, 0.91, 0.85})
                                ' The spaced table has only three tray rows and five circuit
                                ' columns. One or two trays give rows 0 and 1 and any other count
                                ' row 2. A circuit count outside 1 to 4 uses column 4.
                                Dim i As Int32 = 2
                                Select Case NumberOfCableTrays
                                    Case 1, 2
                                        i = NumberOfCableTrays - 1
                                End Select
                                Dim j As Int32 = 4
                                Select Case NumberOfCircuits
                                    Case 1 To 4
                                        j = NumberOfCircuits - 1
                                End Select
                                Return L(i)(j)
                        End Select
                    Case CableTraysRunnings.Vertical
                        Select Case AirClearance
                            Case AirClearances.Touching
                                Dim L As New List(Of Double())
                                L.Add({1, 0.88, 0.82, 0.78, 0.73, 0.72})
                                L.Add({1, 0.88, 0.81, 0.76, 0.71, 0.7})
                                ' Vertical trays have two rows: one tray reads row 0 and any other
                                ' count reads row 1.
                                Dim i As Int32 = 1
                                Select Case NumberOfCableTrays
                                    Case 1
                                        i = NumberOfCableTrays - 1
                                End Select
                                Dim j As Int32 = 5
                                Select Case NumberOfCircuits
                                    Case 1 To 4
                                        j = NumberOfCircuits - 1
                                    Case 5, 6
                                        j = 4
                                End Select
                                ' Example: vertical, touching, 2 trays and 3 circuits read L(1)(2)
                                ' = 0.81.
                                Return L(i)(j)
                            Case AirClearances.Spaced
                                Dim L As New List(Of Double())
                                L.Add({1, 0.91, 0.89, 0.88, 0.87})
                                L.Add({1, 0.91, 0.88, 0.87, 0.85})
                                Dim i As Int32 = 1
                                Select Case NumberOfCableTrays
                                    Case 1
                                        i = NumberOfCableTrays - 1
                                End Select
                                Dim j As Int32 = 4
                                Select Case NumberOfCircuits
                                    Case 1 To 4
                                        j = NumberOfCircuits - 1
                                End Select
                                Return L(i)(j)
                        End Select
                End Select
            ' Items 32 to 34 ignore the tray direction. Example: touching, with 1 tray and 3
            ' circuits, reads L(0)(2) = 0.82.
            Case 32, 33, 34
                Select Case AirClearance
                    Case AirClearances.Touching
                        Dim L As New List(Of Double())
                        L.Add({1, 0.87, 0.82, 0.8, 0.79, 0.78})
                        L.Add({1, 0.86, 0.8, 0.78, 0.76, 0.73})
                        L.Add({1, 0.85, 0.79, 0.76, 0.73, 0.7})
                        L.Add({1, 0.84, 0.77, 0.73, 0.68, 0.64})
                        Dim i As Int32 = 3
                        Select Case NumberOfCableTrays
                            Case 1 To 3
                                i = NumberOfCableTrays - 1
                        End Select
                        Dim j As Int32 = 5
                        Select Case NumberOfCircuits
                            Case 1 To 4
                                j = NumberOfCircuits - 1
                            Case 5, 6
                                j = 4
                        End Select
                        Return L(i)(j)
                    Case AirClearances.Spaced
                        Dim L As New List(Of Double())
                        ' With spaced cables on a single tray every column is 1, so the circuit
                        ' count has no effect there.
                        L.Add({1, 1, 1, 1, 1})
                        L.Add({1, 0.99, 0.98, 0.97, 0.96})
                        L.Add({1, 0.98, 0.97, 0.96, 0.93})
                        Dim i As Int32 = 2
                        Select Case NumberOfCableTrays
                            Case 1, 2
                                i = NumberOfCableTrays - 1
                        End Select
                        Dim j As Int32 = 4
                        Select Case NumberOfCircuits
                            Case 1 To 4
                                j = NumberOfCircuits - 1
                        End Select
                        Return L(i)(j)
                End Select
        End Select
        Return Res
    End Function
    ''' <summary>
    ''' k2 for method F single-core circuits. Item 31 uses the formation (Line or Trefoil) and the
    ''' tray direction; items 32 to 34 share one 3 x 3 table. In the tables, 1 or 2 trays give rows
    ''' 0 and 1 and any other count row 2; 1 or 2 circuits give columns 0 and 1 and any other count
    ''' column 2. Example: item 31, horizontal, Line, 3 trays and 2 circuits read L(2)(1) = 0.85.
    ''' Item 35 and unlisted formations return 1.
    ''' </summary>
    Private Function Findk2InstallationMethod_F_single_core_cables() As Double
        Dim Res As Double = 1
        Select Case InstallationMethodItemNo
            Case 31
                Select Case AirSingleCoreCableArrangment
                    Case SingleCoreCableFormations.Line
                        ' Any direction other than Horizontal is treated as vertical here, unlike
                        ' the explicit Vertical case in the method E lookup.
                        If CableTraysRunning = CableTraysRunnings.Horizontal Then
                            Dim L As New List(Of Double())
                            L.Add({0.98, 0.91, 0.87})
                            L.Add({0.96, 0.87, 0.81})
                            L.Add({0.95, 0.85, 0.78})
                            Dim i As Int32 = 2
                            Select Case NumberOfCableTrays
                                Case 1, 2
                                    i = NumberOfCableTrays - 1
                            End Select
                            Dim j As Int32 = 2
                            Select Case NumberOfCircuits
                                Case 1, 2
                                    j = NumberOfCircuits - 1
                            End Select
                            Return L(i)(j)
                        Else ' vertical
                            ' Vertical Line trays use literal values instead of a table. One tray
                            ' gives 0.96 for one circuit and 0.86 otherwise; any other tray count
                            ' gives 0.95 and 0.84.
                            Select Case NumberOfCableTrays
                                Case 1
                                    Select Case NumberOfCircuits
                                        Case 1
                                            Return 0.96
                                        Case Else
                                            Return 0.86
                                    End Select
                                Case Else
                                    Select Case NumberOfCircuits
                                        Case 1
                                            Return 0.95
                                        Case Else
                                            Return 0.84
                                    End Select
                            End Select
                        End If
                    Case SingleCoreCableFormations.Trefoil
                        If CableTraysRunning = CableTraysRunnings.Horizontal Then
                            Dim L As New List(Of Double())
                            L.Add({1, 0.98, 0.96})
                            L.Add({0.97, 0.93, 0.89})
                            L.Add({0.96, 0.92, 0.86})
                            Dim i As Int32 = 2
                            Select Case NumberOfCableTrays
                                Case 1, 2
                                    i = NumberOfCableTrays - 1
                            End Select
                            Dim j As Int32 = 2
                            Select Case NumberOfCircuits
                                Case 1, 2
                                    j = NumberOfCircuits - 1
                            End Select
                            Return L(i)(j)
                        Else ' vertical
                            ' Vertical trefoil: one tray reads row 0 and any other count reads row
                            ' 1. For example, 2 trays and 3 circuits read L(1)(2) = 0.86.
                            Dim L As New List(Of Double())
                            L.Add({1, 0.91, 0.89})
                            L.Add({1, 0.9, 0.86})
                            Dim i As Int32 = 1
                            Select Case NumberOfCableTrays
                                Case 1
                                    i = NumberOfCableTrays - 1
                            End Select
                            Dim j As Int32 = 2
                            Select Case NumberOfCircuits
                                Case 1, 2
                                    j = NumberOfCircuits - 1
                            End Select
                            Return L(i)(j)
                        End If
                End Select
            Case 32, 33, 34
                ' Example: 2 trays and 1 circuit read L(1)(0) = 0.98.
                Dim L As New List(Of Double())
                L.Add({1, 0.97, 0.96})
                L.Add({0.98, 0.93, 0.89})
                L.Add({0.97, 0.9, 0.86})
                Dim i As Int32 = 2
                Select Case NumberOfCableTrays
                    Case 1, 2
                        i = NumberOfCableTrays - 1
                End Select
                Dim j As Int32 = 2
                Select Case NumberOfCircuits
                    Case 1, 2
                        j = NumberOfCircuits - 1
                End Select
                Return L(i)(j)
        End Select
        Return Res
    End Function
    ''' <summary>
    ''' k2 for the methods that fH sends to its Case Else, A1 to C. The row is
    ''' AirArrangmentTouchingIndex taken as an integer. The column comes from the circuit count: 1
    ''' to 9 map directly, 10 to 12 use column 9, 13 to 16 column 10, and any other count column 11.
    ''' Example: row 1 with 14 circuits reads column 10, which is 0.7.
    ''' </summary>
    Private Function Findk2FromAirArrangmentCablesTouching() As Double
        Dim Res As Double = 1
        Dim L As New List(Of Double())
        L.Add({1, 0.8, 0.7, 0.65, 0.6, 0.57, 0.54, 0.52, 0.5, 0.45, 0.41, 0.38})
        L.Add({1, 0.85, 0.79, 0.75, 0.73, 0.72, 0.72, 0.71, 0.7, 0.7, 0.7, 0.7})
        ' Only this row starts below 1, so in this arrangement even a single circuit is derated,
        ' to 0.95.
        L.Add({0.95, 0.81, 0.72, 0.68, 0.66, 0.64, 0.63, 0.62, 0.61, 0.61, 0.61, 0.61})
        L.Add({1, 0.88, 0.82, 0.77, 0.75, 0.73, 0.73, 0.72, 0.72, 0.72, 0.72, 0.72})
        L.Add({1, 0.87, 0.82, 0.8, 0.8, 0.79, 0.79, 0.78, 0.78, 0.78, 0.78, 0.78})
        ' There is no range check: a value outside 0 to 4 throws ArgumentOutOfRangeException from
        ' the list indexer.
        Dim i As Int32 = AirArrangmentTouchingIndex
        Dim j As Int32 = 0
        Select Case NumberOfCircuits
            Case 1 To 9
                j = NumberOfCircuits - 1
            Case 10 To 12
                j = 9
            Case 13 To 16
                j = 10
            ' Case Else also catches 0 or negative counts, which then read the column for the
            ' largest groups instead of failing.
            Case Else
                j = 11
        End Select
        Return L(i)(j)
    End Function
    ''' <summary>
    ''' k2 for D2. Each circuit count up to 9 has its own row, while 10 to 12, 13 to 16 and 17 or
    ''' more share rows. SoilPlainCableClearance from 1 to 5 picks the column. Example: 8 circuits
    ''' at clearance 3 read {0.43, 0.48, 0.57, 0.65, 0.75}(2) = 0.57.
    ''' </summary>
    Private Function Findk2FromInstallationMethod_D2() As Double
        Dim Res As Double = 1
        If NumberOfCircuits = 1 Then Return Res
        Dim ArrRes() As Double
        Select Case NumberOfCircuits
            Case 2
                ArrRes = {0.75, 0.8, 0.85, 0.9, 0.9}
            Case 3
                ArrRes = {0.65, 0.7, 0.75, 0.8, 0.85}
            Case 4
                ArrRes = {0.6, 0.6, 0.7, 0.75, 0.8}
            Case 5
                ArrRes = {0.55, 0.55, 0.65, 0.7, 0.8}
            Case 6
                ArrRes = {0.5, 0.55, 0.6, 0.7, 0.8}
            Case 7
                ArrRes = {0.45, 0.51, 0.59, 0.67, 0.76}
            Case 8
                ArrRes = {0.43, 0.48, 0.57, 0.65, 0.75}
            Case 9
                ArrRes = {0.41, 0.46, 0.55, 0.63, 0.74}
            Case 10 To 12
                ArrRes = {0.36, 0.42, 0.51, 0.59, 0.71}
            Case 13 To 16
                ArrRes = {0.32, 0.38, 0.47, 0.56, 0.68}
            Case Else
                ArrRes = {0.29, 0.35, 0.44, 0.53, 0.66}
        End Select
        ' SoilPlainCableClearance runs from 1 to 5, one more step than the D1 duct clearance. A
        ' value outside that range throws IndexOutOfRangeException.
        Return ArrRes(SoilPlainCableClearance - 1)
    End Function
    ''' <summary>
    ''' k3 from soil thermal resistivity, used only for D1 and D2; every other method returns 1.
    ''' Both arrays are indexed by SoilthermalResistivityIndex from 1 to 7 and reach 1.0 at index 6.
    ''' For example, index 2 gives 1.2 for D1 and 1.62 for D2.
    ''' </summary>
    Private Function Findk3FromIEC60364() As Double
        Dim Res As Double = 1
        Dim ArrRes() As Double
        Select Case InstallationMethod
            Case IEC60364_InstallationMethod.D1
                ArrRes = {1.28, 1.2, 1.18, 1.1, 1.05, 1.0, 0.96} 'D1
                Return ArrRes(SoilthermalResistivityIndex - 1)
            Case IEC60364_InstallationMethod.D2
                ArrRes = {1.88, 1.62, 1.5, 1.28, 1.12, 1.0, 0.9} 'D2
                Return ArrRes(SoilthermalResistivityIndex - 1)
        End Select
        Return Res
    End Function
    ''' <summary>
    ''' Grouping factor k2, chosen by method. For D1 and D2 a single circuit returns 1 at once;
    ''' otherwise D2 uses its own table and D1 splits on CablePoles &gt; 1. E and F use the tray
    ''' tables, G is fixed at 1, and every other method uses the touching-arrangement table.
    ''' </summary>
    Public Overrides ReadOnly Property fH() As Double
        Get
            Dim Res As Double = 1
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.D1, IEC60364_InstallationMethod.D2
                    ' The single-circuit check here repeats the one inside each D lookup, so the
                    ' clearance index is not read at all for a single buried circuit.
                    If NumberOfCircuits = 1 Then
                        Return 1
                    Else
                        If InstallationMethod = IEC60364_InstallationMethod.D2 Then
                            Res = Findk2FromInstallationMethod_D2()
                        Else  'Method_D1
                            If CablePoles > 1 Then '1.multi_core_cables
                                Res = Findk2FromInstallationMethod_D1_multi_core_cables()
                            Else  '2.single_core_cables
                                Res = Findk2FromInstallationMethod_D1_single_core_cables()
                            End If
                        End If
                    End If
                Case IEC60364_InstallationMethod.E
                    ' Method E uses the multi-core tray table for any pole count; method F uses
                    ' the single-core table.
                    Res = Findk2FromInstallationMethod_Ε_multi_core_cables()
                Case IEC60364_InstallationMethod.F
                    Res = Findk2InstallationMethod_F_single_core_cables()
                Case IEC60364_InstallationMethod.G
                    Return 1
                Case Else
                    Res = Findk2FromAirArrangmentCablesTouching()
            End Select
            Return Res
        End Get
    End Property
    ''' <summary>
    ''' Only D1 and D2 depend on soil resistivity; every other method keeps the initial 1.
    ''' </summary>
    Public Overrides ReadOnly Property fG() As Double
        Get
            Dim res As Double = 1
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.D1, IEC60364_InstallationMethod.D2
                    res = Findk3FromIEC60364()
            End Select
            Return res
        End Get
    End Property
    ''' <summary>
    ''' A constant 1 for this class, so it leaves any product of the factors unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property fd() As Double
        Get
            Return 1.0#
        End Get
    End Property
    ''' <summary>
    ''' Builds the multi-line item text: a header with the item number and table, then the localized
    ''' description and the reference method letter. For items 30 to 35 the pole count picks the
    ''' single-core (_1) or multi-core (_3) text, and for 31 to 35 it also picks reference F or E.
    ''' For the void items, VoidHeights.H1_5_to_5 gives B2 and any other value B1. An unlisted
    ''' number, such as 13, returns only the header line with its trailing newline.
    ''' </summary>
    Public Shared ReadOnly Property GetInstallationMethodItemNoName(ItemNo As Int32, No_Of_Poles As Int32, Void_Height As VoidHeights) As String
        Get
            Dim strTable As String = SimpleLocalization.L("Table", "Πίνακας")
            ' Every result starts with this line, so even an unknown item number produces some
            ' text.
            Dim Res As String = $"{GetString("Number")} : {ItemNo} ({strTable} A.52.3){vbNewLine}"
            Select Case ItemNo
                Case 1
                    Res += GetString("InstallationMethodDescription01") & vbNewLine & GetString("ReferenceMethod") & " : A1"
                Case 2
                    Res += GetString("InstallationMethodDescription02") & vbNewLine & GetString("ReferenceMethod") & " : A2"
                Case 3
                    Res += GetString("InstallationMethodDescription03") & vbNewLine & GetString("ReferenceMethod") & " : A1"
                Case 4
                    Res += GetString("InstallationMethodDescription04") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 5
                    Res += GetString("InstallationMethodDescription05") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                Case 6
                    Res += GetString("InstallationMethodDescription06") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 7
                    Res += GetString("InstallationMethodDescription07") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 8
                    Res += GetString("InstallationMethodDescription08") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                Case 9
                    Res += GetString("InstallationMethodDescription09") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                Case 10
                    Res += GetString("InstallationMethodDescription10") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 11
                    Res += GetString("InstallationMethodDescription11") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                Case 12
                    Res += GetString("InstallationMethodDescription12") & vbNewLine & GetString("ReferenceMethod") & " : A1"
                Case 15
                    Res += GetString("InstallationMethodDescription15") & vbNewLine & GetString("ReferenceMethod") & " : A1"
                Case 16
                    Res += GetString("InstallationMethodDescription16") & vbNewLine & GetString("ReferenceMethod") & " : A1"
                Case 20
                    Res += GetString("InstallationMethodDescription20") & vbNewLine & GetString("ReferenceMethod") & " : C"
                Case 21
                    Res += GetString("InstallationMethodDescription21") & vbNewLine & GetString("ReferenceMethod") & " : C"
                Case 22
                    Res += GetString("InstallationMethodDescription22") & vbNewLine & GetString("ReferenceMethod") & " : E"
                Case 23
                    Res += GetString("InstallationMethodDescription23") & vbNewLine & GetString("ReferenceMethod") & " : C"
                ' Item 30 reports reference C for either pole count; only its description key
                ' changes with the cable type.
                Case 30
                    If No_Of_Poles = 1 Then
                        Res += GetString("InstallationMethodDescription30_1") & vbNewLine & GetString("ReferenceMethod") & " : C"
                    Else
                        Res += GetString("InstallationMethodDescription30_3") & vbNewLine & GetString("ReferenceMethod") & " : C"
                    End If
                Case 31
                    If No_Of_Poles = 1 Then
                        Res += GetString("InstallationMethodDescription31_1") & vbNewLine & GetString("ReferenceMethod") & " : F"
                    Else
                        Res += GetString("InstallationMethodDescription31_3") & vbNewLine & GetString("ReferenceMethod") & " : E"
                    End If
                Case 32
                    If No_Of_Poles = 1 Then
                        Res += GetString("InstallationMethodDescription32_1") & vbNewLine & GetString("ReferenceMethod") & " : F"
                    Else
                        Res += GetString("InstallationMethodDescription32_3") & vbNewLine & GetString("ReferenceMethod") & " : E"
                    End If
                Case 33
                    If No_Of_Poles = 1 Then
                        Res += GetString("InstallationMethodDescription33_1") & vbNewLine & GetString("ReferenceMethod") & " : F"
                    Else
                        Res += GetString("InstallationMethodDescription33_3") & vbNewLine & GetString("ReferenceMethod") & " : E"
                    End If
                Case 34
                    If No_Of_Poles = 1 Then
                        Res += GetString("InstallationMethodDescription34_1") & vbNewLine & GetString("ReferenceMethod") & " : F"
                    Else
                        Res += GetString("InstallationMethodDescription34_3") & vbNewLine & GetString("ReferenceMethod") & " : E"
                    End If
                Case 35
                    If No_Of_Poles = 1 Then
                        Res += GetString("InstallationMethodDescription35_1") & vbNewLine & GetString("ReferenceMethod") & " : F"
                    Else
                        Res += GetString("InstallationMethodDescription35_3") & vbNewLine & GetString("ReferenceMethod") & " : E"
                    End If
                Case 36
                    Res += GetString("InstallationMethodDescription36") & vbNewLine & GetString("ReferenceMethod") & " : G"
                Case 40
                    ' The range text differs from item to item: 40 and 45 use bounds at 5·De, 41
                    ' to 44, 46 and 54 at 20·De, and 47 reaches 50·De. That is why each case
                    ' carries its own wording.
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription40") & " 1.5·De < V < 5·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription40") & " 5·De =< V < 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 41
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription41") & " 1.5·De < V < 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription41") & "  V >= 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 42
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription42") & " 1.5·De < V < 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription42") & "  V >= 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 43
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription43") & " 1.5·De < V < 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription43") & "  V >= 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 44
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription44") & " 1.5·De < V < 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription44") & "  V >= 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 45
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription45") & " 1.5·De < V < 5·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription45") & " 5·De =< V < 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 46
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription46") & " 1.5·De < V < 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription46") & "  V >= 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 47
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription47") & " 1.5·De < V < 5·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription47") & "  5·De =< V < 50·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 50
                    Res += GetString("InstallationMethodDescription50") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 51
                    Res += GetString("InstallationMethodDescription51") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                Case 52
                    Res += GetString("InstallationMethodDescription52") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 53
                    Res += GetString("InstallationMethodDescription53") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                Case 54
                    Select Case Void_Height
                        Case VoidHeights.H1_5_to_5
                            Res += GetString("InstallationMethodDescription54") & " 1.5·De < V < 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                        Case Else
                            Res += GetString("InstallationMethodDescription54") & "  V >= 20·De" & vbNewLine & GetString("DimensionV") & vbNewLine & GetString("DimensionDe") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                    End Select
                Case 55
                    Res += GetString("InstallationMethodDescription55") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 56
                    Res += GetString("InstallationMethodDescription56") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 57
                    Res += GetString("InstallationMethodDescription57") & vbNewLine & GetString("ReferenceMethod") & " : C"
                Case 58
                    Res += GetString("InstallationMethodDescription58") & vbNewLine & GetString("ReferenceMethod") & " : C"
                Case 59
                    Res += GetString("InstallationMethodDescription59") & vbNewLine & GetString("ReferenceMethod") & " : B1"
                Case 60
                    Res += GetString("InstallationMethodDescription60") & vbNewLine & GetString("ReferenceMethod") & " : B2"
                Case 70
                    Res += GetString("InstallationMethodDescription70") & vbNewLine & GetString("ReferenceMethod") & " : D1"
                Case 71
                    Res += GetString("InstallationMethodDescription71") & vbNewLine & GetString("ReferenceMethod") & " : D1"
                Case 72
                    Res += GetString("InstallationMethodDescription72") & vbNewLine & GetString("ReferenceMethod") & " : D2"
                Case 73
                    Res += GetString("InstallationMethodDescription73") & vbNewLine & GetString("ReferenceMethod") & " : D2"
            End Select
            Return Res
        End Get
    End Property
    ''' <summary>
    ''' Localized long name of a method, read from the key InstallationMethod_ followed by the
    ''' member name. A key missing from the resource file yields GetString's not-found text.
    ''' </summary>
    Public Shared ReadOnly Property GetInstallationMethodName(ByVal im As IEC60364_InstallationMethod) As String
        Get
            Dim Res As String = " !!!"
            Select Case im
                Case IEC60364_InstallationMethod.A1
                    Res = GetString("InstallationMethod_A1")
                Case IEC60364_InstallationMethod.A2
                    Res = GetString("InstallationMethod_A2")
                Case IEC60364_InstallationMethod.B1
                    Res = GetString("InstallationMethod_B1")
                Case IEC60364_InstallationMethod.B2
                    Res = GetString("InstallationMethod_B2")
                Case IEC60364_InstallationMethod.C
                    Res = GetString("InstallationMethod_C")
                Case IEC60364_InstallationMethod.D1
                    Res = GetString("InstallationMethod_D1")
                Case IEC60364_InstallationMethod.D2
                    Res = GetString("InstallationMethod_D2")
                Case IEC60364_InstallationMethod.E
                    Res = GetString("InstallationMethod_E")
                Case IEC60364_InstallationMethod.F
                    Res = GetString("InstallationMethod_F")
                Case IEC60364_InstallationMethod.G
                    Res = GetString("InstallationMethod_G")
            End Select
            Return Res
        End Get
    End Property
    ''' <summary>
    ''' Uses GetGroupingType, so D1 and D2 report the soil temperature and every other method the
    ''' air temperature, both in whole degrees Celsius.
    ''' </summary>
    Public Overrides ReadOnly Property AmbientTemperature() As Int32
        Get
            If Me.GetGroupingType = GroupingTypes.Ground Then
                Return SoilTemperatureInCelcius
            Else
                Return AirTemperatureInCelcius
            End If
        End Get
    End Property
    ''' <summary>
    ''' Collects the lines that describe this grouping. L1 is the item text and L2 the temperature,
    ''' which D1 and D2 replace with a ground-temperature label; the other slots depend on the
    ''' method. Non-empty slots are appended in the fixed order L1, L2, L0, L3, L4, L5, L6, so L0
    ''' (soil resistivity or tray count) follows the temperature even though it is numbered first.
    ''' </summary>
    Public Overrides ReadOnly Property Description() As ExtendedList(Of String)
        Get
            Dim Res As New ExtendedList(Of String)
            Dim L1 As String = InstallationMethodItemNoName
            ' The label reads air temperature even for ground methods until the D branch below
            ' overwrites L2.
            Dim L2 As String = $"{GetString("AirTemperature")} = {AmbientTemperature}°C"
            Dim L0 As String = ""
            Dim L3 As String = ""
            Dim L4 As String = ""
            Dim L5 As String = ""
            Dim L6 As String = ""
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.A1,
                    IEC60364_InstallationMethod.A2,
                    IEC60364_InstallationMethod.B1,
                    IEC60364_InstallationMethod.B2,
                    IEC60364_InstallationMethod.C
                    ' Methods A1 to C describe the group only by its circuit count.
                    L3 = GetString("NumberOfCircuitsOrMurticoreCables") & " = " & NumberOfCircuits
                Case IEC60364_InstallationMethod.D1, IEC60364_InstallationMethod.D2
                    L2 = GetString("GroundTemperature") & " = " & AmbientTemperature.ToString & "°C"
                    ' Printed with one decimal, so the default index 6 shows as "2.5 K*m/W".
                    L0 = GetString("SoilThermalResistivity") & " = " & SoilThermalResistivityValue.ToString("N1") & " K*m/W"
                    L3 = GetString("NumberOfCircuits") & " = " & NumberOfCircuits
                    ' D1 describes the spacing between ducts and D2 the spacing between cables. A
                    ' clearance value outside the listed cases leaves L6 empty, so no line is
                    ' added for it.
                    If InstallationMethod = IEC60364_InstallationMethod.D1 Then
                        Select Case SoilConduitCableClearance
                            Case GroundDuctToDuctClearances.Touching
                                L6 = GetString("DuctsTouching")
                            Case GroundDuctToDuctClearances.Disctance25cm
                                L6 = GetString("DuctToDuctClearance") & " = 0.25 m"
                            Case GroundDuctToDuctClearances.Disctance50cm
                                L6 = GetString("DuctToDuctClearance") & " = 0.5 m"
                            Case GroundDuctToDuctClearances.Disctance100cm
                                L6 = GetString("DuctToDuctClearance") & " = 1.0 m"
                        End Select
                    Else
                        Select Case SoilPlainCableClearance
                            Case GroundCableToCableClearances.Touching
                                L6 = GetString("CablesTouching")
                            Case GroundCableToCableClearances.OneOutsideDiameter
                                L6 = GetString("CableToCableClearanceOneCableDiameter")
                            Case GroundCableToCableClearances.Disctance12_5cm
                                L6 = GetString("CableToCableClearance") & " = 0.125 m"
                            Case GroundCableToCableClearances.Disctance25cm
                                L6 = GetString("CableToCableClearance") & " = 0.25 m"
                            Case GroundCableToCableClearances.Disctance50cm
                                L6 = GetString("CableToCableClearance") & " = 0.5 m"
                        End Select
                    End If
                ' E and F share the tray-count, direction and clearance lines. F then overwrites
                ' L3 with a per-tray circuit label and adds the single-core formation as L6.
                Case IEC60364_InstallationMethod.E, IEC60364_InstallationMethod.F
                    L0 = GetString("NumberOfCableTrays") & " = " & NumberOfCableTrays
                    L3 = GetString("NumberOfCablesPerTray") & " = " & NumberOfCircuits.ToString()
                    Select Case CableTraysRunning
                        Case CableTraysRunnings.Horizontal
                            L4 = GetString("TraysRunningHorizontal")
                        Case Else
                            L4 = GetString("TraysRunningVertical")
                    End Select
                    Select Case AirClearance
                        Case AirClearances.Spaced
                            L5 = GetString("CablesSpaced")
                        Case Else
                            L5 = GetString("CablesTouching")
                    End Select
                    If InstallationMethod = IEC60364_InstallationMethod.F Then
                        L3 = GetString("NumberOfCircuitsPerTray") & " = " & NumberOfCircuits.ToString()
                        Select Case AirSingleCoreCableArrangment
                            Case SingleCoreCableFormations.Line
                                L6 = GetString("SingleCoreCablesInLineFormation")
                            Case Else
                                L6 = GetString("SingleCoreCablesInTrfoilFormation")
                        End Select
                    End If
                ' Among the named methods only G reaches this branch, and it gets the
                ' circuit-count line.
                Case Else
                    L3 = GetString("NumberOfCircuitsOrMurticoreCables") & " = " & NumberOfCircuits
            End Select
            ' Empty slots are skipped, so the list length varies by method, from three lines for
            ' A1 to C up to six for F.
            If L1 <> "" Then Res.Add(L1)
            If L2 <> "" Then Res.Add(L2)
            If L0 <> "" Then Res.Add(L0)
            If L3 <> "" Then Res.Add(L3)
            If L4 <> "" Then Res.Add(L4)
            If L5 <> "" Then Res.Add(L5)
            If L6 <> "" Then Res.Add(L6)
            Return Res
        End Get
    End Property
    ''' <summary>
    ''' Maps the resistivity index to K*m/W: 1 to 6 give 0.5, 0.7, 1.0, 1.5, 2.0 and 2.5, and any
    ''' other value, 7 included, gives 3.0. It reads the backing field directly, so it matches the
    ''' index that Findk3FromIEC60364 uses.
    ''' </summary>
    Public ReadOnly Property SoilThermalResistivityValue As Double
        Get
            Select Case _SoilThermalResistivity.Value
                Case 1
                    Return 0.5
                Case 2
                    Return 0.7
                Case 3
                    Return 1.0
                Case 4
                    Return 1.5
                Case 5
                    Return 2.0
                Case 6
                    Return 2.5
                Case Else
                    Return 3.0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Text label of the Imax source. Cables whose CableRatedVoltage.V2 exceeds 1, and solar
    ''' cables, return "Manufacturer data" without the table prefix. Otherwise the method picks the
    ''' column, the insulation the table, and the phase count chooses between two and three loaded
    ''' conductors. For A1 to D2, one phase gives B.52.2 or B.52.3 and more phases give B.52.4 or
    ''' B.52.5. GetTablesK1ColumnID reads the column number back out of this string.
    ''' </summary>
    Public Overrides ReadOnly Property TableNameUsedToGetImax() As String
        Get
            If CableType.CableRatedVoltage.V2 > 1 Then
                Return "Manufacturer data"
            ElseIf CableType.IsSolarCable Then
                Return "Manufacturer data"
            End If
            ' Res keeps its initial text only when no method case matches, and the returned label
            ' still gets the table prefix.
            Dim Res As String = "!!!"
            Select Case InstallationMethod
                Case IEC60364_InstallationMethod.A1
                    Select Case Insulation
                        Case CableInsulation.PVC
                            ' Phases = 1 selects the two-loaded-conductor tables; any other phase
                            ' count selects the three-conductor ones.
                            If Phases = 1 Then
                                Res = "B.52.2 col. 2"
                            Else
                                Res = "B.52.4 col. 2"
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.3 col. 2"
                            Else
                                Res = "B.52.5 col. 2"
                            End If
                    End Select
                Case IEC60364_InstallationMethod.A2
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If Phases = 1 Then
                                Res = "B.52.2 col. 3"
                            Else
                                Res = "B.52.4 col. 3"
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.3 col. 3"
                            Else
                                Res = "B.52.5 col. 3"
                            End If
                    End Select
                Case IEC60364_InstallationMethod.B1
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If Phases = 1 Then
                                Res = "B.52.2 col. 4"
                            Else
                                Res = "B.52.4 col. 4"
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.3 col. 4"
                            Else
                                Res = "B.52.5 col. 4"
                            End If
                    End Select
                Case IEC60364_InstallationMethod.B2
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If Phases = 1 Then
                                Res = "B.52.2 col. 5"
                            Else
                                Res = "B.52.4 col. 5"
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.3 col. 5"
                            Else
                                Res = "B.52.5 col. 5"
                            End If
                    End Select
                Case IEC60364_InstallationMethod.C
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If Phases = 1 Then
                                Res = "B.52.2 col. 6"
                            Else
                                Res = "B.52.4 col. 6"
                            End If
                        ' Mineral cables under C use the B.52.6 columns. One phase uses column 2.
                        ' Otherwise single-core trefoil and multi-core cables share column 3, and
                        ' single-core cables in any other formation use column 4.
                        Case CableInsulation.Mineral
                            If Phases = 1 Then
                                Res = "B.52.6 col. 2"
                            Else
                                If CablePoles = 1 Then
                                    If AirSingleCoreCableArrangment = SingleCoreCableFormations.Trefoil Then
                                        Res = "B.52.6 col. 3"
                                    Else
                                        Res = "B.52.6 col. 4"
                                    End If
                                Else
                                    Res = "B.52.6 col. 3"
                                End If
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.3 col. 6"
                            Else
                                Res = "B.52.5 col. 6"
                            End If
                    End Select
                Case IEC60364_InstallationMethod.D1
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If Phases = 1 Then
                                Res = "B.52.2 col. 7"
                            Else
                                Res = "B.52.4 col. 7"
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.3 col. 7"
                            Else
                                Res = "B.52.5 col. 7"
                            End If
                    End Select
                Case IEC60364_InstallationMethod.D2
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If Phases = 1 Then
                                Res = "B.52.2 col. 8"
                            Else
                                Res = "B.52.4 col. 8"
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.3 col. 8"
                            Else
                                Res = "B.52.5 col. 8"
                            End If
                    End Select
                ' E does not use the formation. Only the insulation and the phase count choose the
                ' table and column, 2 or 3.
                Case IEC60364_InstallationMethod.E
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If Phases = 1 Then
                                Res = "B.52.10 col. 2"
                            Else
                                Res = "B.52.10 col. 3"
                            End If
                        Case CableInsulation.Mineral
                            If Phases = 1 Then
                                Res = "B.52.8 col. 2"
                            Else
                                Res = "B.52.8 col. 3"
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.12 col. 2"
                            Else
                                Res = "B.52.12 col. 3"
                            End If
                    End Select
                ' For F with more than one phase, the formation chooses column 5 for trefoil and 6
                ' otherwise (3 and 4 for mineral). One phase reads column 4, or column 2 for
                ' mineral.
                Case IEC60364_InstallationMethod.F
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If Phases = 1 Then
                                Res = "B.52.10 col. 4"
                            Else
                                If AirSingleCoreCableArrangment = SingleCoreCableFormations.Trefoil Then
                                    Res = "B.52.10 col. 5"
                                Else
                                    Res = "B.52.10 col. 6"
                                End If
                            End If
                        Case CableInsulation.Mineral
                            If Phases = 1 Then
                                Res = "B.52.8 col. 2"
                            Else
                                If AirSingleCoreCableArrangment = SingleCoreCableFormations.Trefoil Then
                                    Res = "B.52.8 col. 3"
                                Else
                                    Res = "B.52.8 col. 4"
                                End If
                            End If
                        Case Else
                            If Phases = 1 Then
                                Res = "B.52.12 col. 4"
                            Else
                                If AirSingleCoreCableArrangment = SingleCoreCableFormations.Trefoil Then
                                    Res = "B.52.12 col. 5"
                                Else
                                    Res = "B.52.12 col. 6"
                                End If
                            End If
                    End Select
                ' G ignores the phase count and uses the spacing. For PVC and other non-mineral
                ' insulation, Spaced gives column 8 and anything else column 7; for mineral,
                ' Spaced gives column 5 and anything else column 6.
                Case IEC60364_InstallationMethod.G
                    Select Case Insulation
                        Case CableInsulation.PVC
                            If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Spaced Then
                                Res = "B.52.10 col. 8"
                            Else
                                Res = "B.52.10 col. 7"
                            End If
                        Case CableInsulation.Mineral
                            If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Spaced Then
                                Res = "B.52.8 col. 5"
                            Else
                                Res = "B.52.8 col. 6"
                            End If
                        Case Else
                            If SingleCoreFlatMethod_G = SingleCoreFlatSpaced.Spaced Then
                                Res = "B.52.12 col. 8"
                            Else
                                Res = "B.52.12 col. 7"
                            End If
                    End Select
            End Select
            ' Example: PVC, three phases and method B1 give "Table B.52.4 col. 4", with the
            ' localized word for Table.
            Return $"{SimpleLocalization.L("Table", "Πίνακας")} {Res}"
        End Get
    End Property

#End Region
#Region "TablesImax"
    ''' <summary>
    ''' Shared caches, one per Imax table. Each stays Nothing until its getter builds it. From then
    ''' on every instance receives the same array object, so writing into a returned array changes
    ''' it for all callers.
    ''' </summary>
    Private Shared Table52_2_PVC_Copper_TwoLoadedConductors_Methods_ABCD As Double(,) = Nothing
    Private Shared Table52_2_PVC_Aluminium_TwoLoadedConductors_Methods_ABCD As Double(,) = Nothing
    Private Shared Table52_3_XLPE_Copper_TwoLoadedConductors_Methods_ABCD As Double(,) = Nothing
    Private Shared Table52_3_XLPE_Aluminium_TwoLoadedConductors_Methods_ABCD As Double(,) = Nothing
    Private Shared Table52_4_PVC_Copper_ThreeLoadedConductors_Methods_ABCD As Double(,) = Nothing
    Private Shared Table52_4_PVC_Aluminium_ThreeLoadedConductors_Methods_ABCD As Double(,) = Nothing
    Private Shared Table52_5_XLPE_Copper_ThreeLoadedConductors_Methods_ABCD As Double(,) = Nothing
    Private Shared Table52_5_XLPE_Aluminium_ThreeLoadedConductors_Methods_ABCD As Double(,) = Nothing
    Private Shared Table52_6_Mineral_Method_C_PVCCovered As Double(,) = Nothing
    Private Shared Table52_7_Mineral_Method_C_BareCable As Double(,) = Nothing
    Private Shared Table52_8_Mineral_Method_E_F_G_PVCCovered As Double(,) = Nothing
    Private Shared Table52_9_Mineral_Methods_E_F_G_BareCable As Double(,) = Nothing
    Private Shared Table52_10_PVC_Copper_Methods_EFG As Double(,) = Nothing
    Private Shared Table52_11_PVC_Aluminium_Methods_EFG As Double(,) = Nothing
    Private Shared Table52_12_XLPE_Copper_Methods_EFG As Double(,) = Nothing
    Private Shared Table52_13_XLPE_Aluminium_Methods_EFG As Double(,) = Nothing

    ''' <summary>
    ''' Selects the Imax array by conductor (copper or anything else), then insulation, method group
    ''' and phase count, in step with TableNameUsedToGetImax. Methods A1 to D2 use the two- or
    ''' three-loaded-conductor tables; E, F and G use the per-method tables. Mineral insulation is
    ''' branched on only for copper, where the sheath chooses between the bare and covered tables.
    ''' For other conductors, any insulation other than PVC goes to the XLPE aluminium tables.
    ''' </summary>
    Public Overrides Function GetTableWithCablesImax() As Double(,)
        Select Case CableType.Conductor
            Case CableConductor.Copper
                Select Case Insulation
                    Case CableInsulation.PVC
                        Select Case InstallationMethod
                            Case IEC60364_InstallationMethod.A1, IEC60364_InstallationMethod.A2, IEC60364_InstallationMethod.B1,
                                 IEC60364_InstallationMethod.B2, IEC60364_InstallationMethod.C, IEC60364_InstallationMethod.D1,
                                 IEC60364_InstallationMethod.D2
                                If Phases = 1 Then
                                    Return GetTable52_2_PVC_Copper_TwoLoadedConductors_Methods_A_B_C_D
                                Else
                                    Return GetTable52_4_PVC_Copper_ThreeLoadedConductors_Methods_ABCD
                                End If
                            Case Else
                                Return GetTable52_10_PVC_Copper_Methods_EFG
                        End Select
                    Case CableInsulation.Mineral
                        Select Case InstallationMethod
                            Case IEC60364_InstallationMethod.C
                                ' Only an Uncovered sheath selects the bare tables; every other
                                ' sheath value reads the PVC-covered ones.
                                If CableType.Sheath = CableSheath.Uncovered Then
                                    Return GetTable52_7_Mineral_Method_C_BareCable
                                Else
                                    Return GetTable52_6_Mineral_Method_C_PVCCovered
                                End If
                            Case Else
                                If CableType.Sheath = CableSheath.Uncovered Then
                                    Return GetTable52_9_Mineral_Methods_E_F_G_BareCable
                                Else
                                    Return GetTable52_8_Mineral_Methods_E_F_G_PVCCovered
                                End If
                        End Select
                    Case Else
                        Select Case InstallationMethod
                            Case IEC60364_InstallationMethod.A1, IEC60364_InstallationMethod.A2, IEC60364_InstallationMethod.B1,
                                 IEC60364_InstallationMethod.B2, IEC60364_InstallationMethod.C, IEC60364_InstallationMethod.D1,
                                 IEC60364_InstallationMethod.D2
                                If Phases = 1 Then
                                    Return GetTable52_3_XLPE_Copper_TwoLoadedConductors_Methods_ABCD
                                Else
                                    Return GetTable52_5_XLPE_Copper_ThreeLoadedConductors_Methods_ABCD
                                End If
                            Case Else
                                Return GetTable52_12_XLPE_Copper_Methods_EFG
                        End Select
                End Select
            Case Else
                Select Case Insulation
                    Case CableInsulation.PVC
                        Select Case InstallationMethod
                            Case IEC60364_InstallationMethod.A1, IEC60364_InstallationMethod.A2, IEC60364_InstallationMethod.B1,
                                 IEC60364_InstallationMethod.B2, IEC60364_InstallationMethod.C, IEC60364_InstallationMethod.D1,
                                 IEC60364_InstallationMethod.D2
                                If Phases = 1 Then
                                    Return GetTable52_2_PVC_Aluminium_TwoLoadedConductors_Methods_ABCD
                                Else
                                    Return GetTable52_4_PVC_Aluminium_ThreeLoadedConductors_Methods_ABCD
                                End If
                            Case Else
                                Return GetTable52_11_PVC_Aluminium_Methods_EFG
                        End Select
                    Case Else
                        Select Case InstallationMethod
                            Case IEC60364_InstallationMethod.A1, IEC60364_InstallationMethod.A2, IEC60364_InstallationMethod.B1,
                                 IEC60364_InstallationMethod.B2, IEC60364_InstallationMethod.C, IEC60364_InstallationMethod.D1,
                                 IEC60364_InstallationMethod.D2
                                If Phases = 1 Then
                                    Return GetTable52_3_XLPE_Aluminium_TwoLoadedConductors_Methods_ABCD
                                Else
                                    Return GetTable52_5_XLPE_Aluminium_ThreeLoadedConductors_Methods_ABCD
                                End If
                            Case Else
                                Return GetTable52_13_XLPE_Aluminium_Methods_EFG
                        End Select
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Column number from TableNameUsedToGetImax minus 1. For "Table B.52.4 col. 7" the text after
    ''' "col." is " 7", CInt turns it into 7, and the result is 6. That is the row holding that
    ''' column in the arrays below, where row 0 holds the sizes and "col. 2" is row 1. A label
    ''' without "col.", such as "Manufacturer data", gives 0.
    ''' </summary>
    Public Overrides Function GetTablesK1ColumnID() As Int32
        Dim TS As String = TableNameUsedToGetImax
        Dim Res As Int32
        If TS.Contains("col.") Then
            Dim col As Int32 = TS.IndexOf("col.") + 4
            Dim s As String = TS.Substring(col)
            Res = CInt(s) - 1
        End If
        Return Res
    End Function
    ''' <summary>
    ''' Two-loaded-conductor PVC copper table with 8 rows and 16 sizes. Row 0 lists the sizes 1.5 to
    ''' 300, and rows 1 to 7 hold the values for label columns 2 to 8, which TableNameUsedToGetImax
    ''' assigns to A1, A2, B1, B2, C, D1 and D2. Example: A1 with size 2.5 reads Res(1, 1) = 19.5.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_2_PVC_Copper_TwoLoadedConductors_Methods_A_B_C_D() As Double(,)
        Get
            If Table52_2_PVC_Copper_TwoLoadedConductors_Methods_ABCD Is Nothing Then
                ' Dim Res(7, 15) gives indices 0 to 7 and 0 to 15, because Visual Basic array
                ' bounds are upper bounds, not lengths.
                Dim Res(7, 15) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300
                Res(1, 0) = 14.5 : Res(1, 1) = 19.5 : Res(1, 2) = 26 : Res(1, 3) = 34 : Res(1, 4) = 46 : Res(1, 5) = 61
                Res(1, 6) = 80 : Res(1, 7) = 99 : Res(1, 8) = 119 : Res(1, 9) = 151 : Res(1, 10) = 182 : Res(1, 11) = 210
                Res(1, 12) = 240 : Res(1, 13) = 273 : Res(1, 14) = 321 : Res(1, 15) = 367
                Res(2, 0) = 14 : Res(2, 1) = 18.5 : Res(2, 2) = 25 : Res(2, 3) = 32 : Res(2, 4) = 43 : Res(2, 5) = 57
                Res(2, 6) = 75 : Res(2, 7) = 92 : Res(2, 8) = 110 : Res(2, 9) = 139 : Res(2, 10) = 167 : Res(2, 11) = 192
                Res(2, 12) = 219 : Res(2, 13) = 248 : Res(2, 14) = 291 : Res(2, 15) = 334
                Res(3, 0) = 17.5 : Res(3, 1) = 24 : Res(3, 2) = 32 : Res(3, 3) = 41 : Res(3, 4) = 57 : Res(3, 5) = 76
                Res(3, 6) = 101 : Res(3, 7) = 125 : Res(3, 8) = 151 : Res(3, 9) = 192 : Res(3, 10) = 232 : Res(3, 11) = 269
                Res(3, 12) = 300 : Res(3, 13) = 341 : Res(3, 14) = 400 : Res(3, 15) = 458
                Res(4, 0) = 16.5 : Res(4, 1) = 23 : Res(4, 2) = 30 : Res(4, 3) = 38 : Res(4, 4) = 52 : Res(4, 5) = 69
                Res(4, 6) = 90 : Res(4, 7) = 111 : Res(4, 8) = 133 : Res(4, 9) = 168 : Res(4, 10) = 201 : Res(4, 11) = 232
                Res(4, 12) = 258 : Res(4, 13) = 294 : Res(4, 14) = 344 : Res(4, 15) = 394
                Res(5, 0) = 19.5 : Res(5, 1) = 27 : Res(5, 2) = 36 : Res(5, 3) = 46 : Res(5, 4) = 63 : Res(5, 5) = 85
                Res(5, 6) = 112 : Res(5, 7) = 138 : Res(5, 8) = 168 : Res(5, 9) = 213 : Res(5, 10) = 258 : Res(5, 11) = 299
                Res(5, 12) = 344 : Res(5, 13) = 392 : Res(5, 14) = 461 : Res(5, 15) = 530
                Res(6, 0) = 22 : Res(6, 1) = 29 : Res(6, 2) = 37 : Res(6, 3) = 46 : Res(6, 4) = 60 : Res(6, 5) = 78
                Res(6, 6) = 99 : Res(6, 7) = 119 : Res(6, 8) = 140 : Res(6, 9) = 173 : Res(6, 10) = 204 : Res(6, 11) = 231
                Res(6, 12) = 261 : Res(6, 13) = 292 : Res(6, 14) = 336 : Res(6, 15) = 379
                Res(7, 0) = 22 : Res(7, 1) = 28 : Res(7, 2) = 38 : Res(7, 3) = 48 : Res(7, 4) = 64 : Res(7, 5) = 83
                Res(7, 6) = 110 : Res(7, 7) = 132 : Res(7, 8) = 156 : Res(7, 9) = 192 : Res(7, 10) = 230 : Res(7, 11) = 261
                Res(7, 12) = 293 : Res(7, 13) = 331 : Res(7, 14) = 382 : Res(7, 15) = 427
                ' Stored in the shared field, so later calls return this array without building it
                ' again.
                Table52_2_PVC_Copper_TwoLoadedConductors_Methods_ABCD = Res
            End If
            Return Table52_2_PVC_Copper_TwoLoadedConductors_Methods_ABCD
        End Get
    End Property
    ''' <summary>
    ''' Same layout for aluminium. The 1.5 column is 0 in every value row, and the D2 row is 0 up to
    ''' size 10, so the smaller sizes carry no value there. Example: B2 with size 50 reads Res(4, 8)
    ''' = 104.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_2_PVC_Aluminium_TwoLoadedConductors_Methods_ABCD() As Double(,)
        Get
            If Table52_2_PVC_Aluminium_TwoLoadedConductors_Methods_ABCD Is Nothing Then
                Dim Res(7, 15) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300
                Res(1, 0) = 0 : Res(1, 1) = 15 : Res(1, 2) = 20 : Res(1, 3) = 26 : Res(1, 4) = 36 : Res(1, 5) = 48
                Res(1, 6) = 63 : Res(1, 7) = 77 : Res(1, 8) = 93 : Res(1, 9) = 118 : Res(1, 10) = 142 : Res(1, 11) = 164
                Res(1, 12) = 189 : Res(1, 13) = 215 : Res(1, 14) = 252 : Res(1, 15) = 289
                Res(2, 0) = 0 : Res(2, 1) = 14.5 : Res(2, 2) = 19.5 : Res(2, 3) = 25 : Res(2, 4) = 33 : Res(2, 5) = 44
                Res(2, 6) = 58 : Res(2, 7) = 71 : Res(2, 8) = 86 : Res(2, 9) = 108 : Res(2, 10) = 130 : Res(2, 11) = 150
                Res(2, 12) = 172 : Res(2, 13) = 195 : Res(2, 14) = 229 : Res(2, 15) = 263
                Res(3, 0) = 0 : Res(3, 1) = 18.5 : Res(3, 2) = 25 : Res(3, 3) = 32 : Res(3, 4) = 44 : Res(3, 5) = 60
                Res(3, 6) = 79 : Res(3, 7) = 97 : Res(3, 8) = 118 : Res(3, 9) = 150 : Res(3, 10) = 181 : Res(3, 11) = 210
                Res(3, 12) = 234 : Res(3, 13) = 266 : Res(3, 14) = 312 : Res(3, 15) = 358
                Res(4, 0) = 0 : Res(4, 1) = 17.5 : Res(4, 2) = 24 : Res(4, 3) = 30 : Res(4, 4) = 41 : Res(4, 5) = 54
                Res(4, 6) = 71 : Res(4, 7) = 86 : Res(4, 8) = 104 : Res(4, 9) = 131 : Res(4, 10) = 157 : Res(4, 11) = 181
                Res(4, 12) = 201 : Res(4, 13) = 230 : Res(4, 14) = 269 : Res(4, 15) = 308
                Res(5, 0) = 0 : Res(5, 1) = 21 : Res(5, 2) = 28 : Res(5, 3) = 36 : Res(5, 4) = 49 : Res(5, 5) = 66
                Res(5, 6) = 83 : Res(5, 7) = 103 : Res(5, 8) = 125 : Res(5, 9) = 160 : Res(5, 10) = 195 : Res(5, 11) = 226
                Res(5, 12) = 261 : Res(5, 13) = 298 : Res(5, 14) = 352 : Res(5, 15) = 406
                Res(6, 0) = 0 : Res(6, 1) = 22 : Res(6, 2) = 29 : Res(6, 3) = 36 : Res(6, 4) = 47 : Res(6, 5) = 61
                Res(6, 6) = 77 : Res(6, 7) = 93 : Res(6, 8) = 109 : Res(6, 9) = 135 : Res(6, 10) = 159 : Res(6, 11) = 180
                Res(6, 12) = 204 : Res(6, 13) = 228 : Res(6, 14) = 262 : Res(6, 15) = 296
                Res(7, 0) = 0 : Res(7, 1) = 0 : Res(7, 2) = 0 : Res(7, 3) = 0 : Res(7, 4) = 0 : Res(7, 5) = 63
                Res(7, 6) = 82 : Res(7, 7) = 98 : Res(7, 8) = 117 : Res(7, 9) = 145 : Res(7, 10) = 173 : Res(7, 11) = 200
                Res(7, 12) = 224 : Res(7, 13) = 255 : Res(7, 14) = 298 : Res(7, 15) = 336
                Table52_2_PVC_Aluminium_TwoLoadedConductors_Methods_ABCD = Res
            End If
            Return Table52_2_PVC_Aluminium_TwoLoadedConductors_Methods_ABCD
        End Get
    End Property
    ''' <summary>
    ''' Same layout as the PVC copper two-conductor table, with XLPE values. Example: B1 with size
    ''' 16 reads Res(3, 5) = 100.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_3_XLPE_Copper_TwoLoadedConductors_Methods_ABCD() As Double(,)
        Get
            If Table52_3_XLPE_Copper_TwoLoadedConductors_Methods_ABCD Is Nothing Then
                Dim Res(7, 15) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300
                Res(1, 0) = 19 : Res(1, 1) = 26 : Res(1, 2) = 35 : Res(1, 3) = 45 : Res(1, 4) = 61 : Res(1, 5) = 81
                Res(1, 6) = 106 : Res(1, 7) = 131 : Res(1, 8) = 158 : Res(1, 9) = 200 : Res(1, 10) = 241 : Res(1, 11) = 278
                Res(1, 12) = 318 : Res(1, 13) = 362 : Res(1, 14) = 424 : Res(1, 15) = 486
                Res(2, 0) = 18.5 : Res(2, 1) = 25 : Res(2, 2) = 33 : Res(2, 3) = 42 : Res(2, 4) = 57 : Res(2, 5) = 76
                Res(2, 6) = 99 : Res(2, 7) = 121 : Res(2, 8) = 145 : Res(2, 9) = 183 : Res(2, 10) = 220 : Res(2, 11) = 253
                Res(2, 12) = 290 : Res(2, 13) = 329 : Res(2, 14) = 386 : Res(2, 15) = 442
                Res(3, 0) = 23 : Res(3, 1) = 31 : Res(3, 2) = 42 : Res(3, 3) = 54 : Res(3, 4) = 75 : Res(3, 5) = 100
                Res(3, 6) = 133 : Res(3, 7) = 164 : Res(3, 8) = 198 : Res(3, 9) = 253 : Res(3, 10) = 306 : Res(3, 11) = 354
                Res(3, 12) = 393 : Res(3, 13) = 449 : Res(3, 14) = 528 : Res(3, 15) = 603
                Res(4, 0) = 22 : Res(4, 1) = 30 : Res(4, 2) = 40 : Res(4, 3) = 51 : Res(4, 4) = 69 : Res(4, 5) = 91
                Res(4, 6) = 119 : Res(4, 7) = 146 : Res(4, 8) = 175 : Res(4, 9) = 221 : Res(4, 10) = 265 : Res(4, 11) = 305
                Res(4, 12) = 334 : Res(4, 13) = 384 : Res(4, 14) = 459 : Res(4, 15) = 532
                Res(5, 0) = 24 : Res(5, 1) = 33 : Res(5, 2) = 45 : Res(5, 3) = 58 : Res(5, 4) = 80 : Res(5, 5) = 107
                Res(5, 6) = 138 : Res(5, 7) = 171 : Res(5, 8) = 209 : Res(5, 9) = 269 : Res(5, 10) = 328 : Res(5, 11) = 382
                Res(5, 12) = 441 : Res(5, 13) = 506 : Res(5, 14) = 599 : Res(5, 15) = 693
                Res(6, 0) = 25 : Res(6, 1) = 33 : Res(6, 2) = 43 : Res(6, 3) = 53 : Res(6, 4) = 71 : Res(6, 5) = 91
                Res(6, 6) = 116 : Res(6, 7) = 139 : Res(6, 8) = 164 : Res(6, 9) = 203 : Res(6, 10) = 239 : Res(6, 11) = 271
                Res(6, 12) = 306 : Res(6, 13) = 343 : Res(6, 14) = 395 : Res(6, 15) = 446
                Res(7, 0) = 27 : Res(7, 1) = 35 : Res(7, 2) = 46 : Res(7, 3) = 58 : Res(7, 4) = 77 : Res(7, 5) = 100
                Res(7, 6) = 129 : Res(7, 7) = 155 : Res(7, 8) = 183 : Res(7, 9) = 225 : Res(7, 10) = 270 : Res(7, 11) = 306
                Res(7, 12) = 343 : Res(7, 13) = 387 : Res(7, 14) = 448 : Res(7, 15) = 502
                Table52_3_XLPE_Copper_TwoLoadedConductors_Methods_ABCD = Res
            End If
            Return Table52_3_XLPE_Copper_TwoLoadedConductors_Methods_ABCD
        End Get
    End Property
    ''' <summary>
    ''' Declared with columns 0 to 18, but row 0 fills sizes only up to index 15 (300), and the
    ''' remaining cells keep the default 0. The 1.5 column and the small D2 sizes are 0, as in the
    ''' PVC aluminium table.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_3_XLPE_Aluminium_TwoLoadedConductors_Methods_ABCD() As Double(,)
        Get
            If Table52_3_XLPE_Aluminium_TwoLoadedConductors_Methods_ABCD Is Nothing Then
                Dim Res(7, 18) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300
                Res(1, 0) = 0 : Res(1, 1) = 20 : Res(1, 2) = 27 : Res(1, 3) = 35 : Res(1, 4) = 48 : Res(1, 5) = 64
                Res(1, 6) = 84 : Res(1, 7) = 103 : Res(1, 8) = 125 : Res(1, 9) = 158 : Res(1, 10) = 191 : Res(1, 11) = 220
                Res(1, 12) = 253 : Res(1, 13) = 288 : Res(1, 14) = 338 : Res(1, 15) = 387
                Res(2, 0) = 0 : Res(2, 1) = 19.5 : Res(2, 2) = 26 : Res(2, 3) = 33 : Res(2, 4) = 45 : Res(2, 5) = 60
                Res(2, 6) = 78 : Res(2, 7) = 96 : Res(2, 8) = 115 : Res(2, 9) = 145 : Res(2, 10) = 175 : Res(2, 11) = 201
                Res(2, 12) = 230 : Res(2, 13) = 262 : Res(2, 14) = 307 : Res(2, 15) = 352
                Res(3, 0) = 0 : Res(3, 1) = 25 : Res(3, 2) = 33 : Res(3, 3) = 43 : Res(3, 4) = 59 : Res(3, 5) = 79
                Res(3, 6) = 105 : Res(3, 7) = 130 : Res(3, 8) = 157 : Res(3, 9) = 200 : Res(3, 10) = 242 : Res(3, 11) = 281
                Res(3, 12) = 307 : Res(3, 13) = 351 : Res(3, 14) = 412 : Res(3, 15) = 471
                Res(4, 0) = 0 : Res(4, 1) = 23 : Res(4, 2) = 31 : Res(4, 3) = 40 : Res(4, 4) = 54 : Res(4, 5) = 72
                Res(4, 6) = 94 : Res(4, 7) = 115 : Res(4, 8) = 138 : Res(4, 9) = 175 : Res(4, 10) = 210 : Res(4, 11) = 242
                Res(4, 12) = 261 : Res(4, 13) = 300 : Res(4, 14) = 358 : Res(4, 15) = 415
                Res(5, 0) = 0 : Res(5, 1) = 26 : Res(5, 2) = 35 : Res(5, 3) = 45 : Res(5, 4) = 62 : Res(5, 5) = 84
                Res(5, 6) = 101 : Res(5, 7) = 126 : Res(5, 8) = 154 : Res(5, 9) = 198 : Res(5, 10) = 241 : Res(5, 11) = 280
                Res(5, 12) = 324 : Res(5, 13) = 371 : Res(5, 14) = 439 : Res(5, 15) = 508
                Res(6, 0) = 0 : Res(6, 1) = 26 : Res(6, 2) = 33 : Res(6, 3) = 42 : Res(6, 4) = 55 : Res(6, 5) = 71
                Res(6, 6) = 90 : Res(6, 7) = 108 : Res(6, 8) = 128 : Res(6, 9) = 158 : Res(6, 10) = 186 : Res(6, 11) = 211
                Res(6, 12) = 238 : Res(6, 13) = 267 : Res(6, 14) = 307 : Res(6, 15) = 346
                Res(7, 0) = 0 : Res(7, 1) = 0 : Res(7, 2) = 0 : Res(7, 3) = 0 : Res(7, 4) = 0 : Res(7, 5) = 76
                Res(7, 6) = 98 : Res(7, 7) = 117 : Res(7, 8) = 139 : Res(7, 9) = 170 : Res(7, 10) = 204 : Res(7, 11) = 233
                Res(7, 12) = 261 : Res(7, 13) = 296 : Res(7, 14) = 343 : Res(7, 15) = 386 : Res(7, 16) = 0 : Res(7, 17) = 0
                Res(7, 18) = 0
                Table52_3_XLPE_Aluminium_TwoLoadedConductors_Methods_ABCD = Res
            End If
            Return Table52_3_XLPE_Aluminium_TwoLoadedConductors_Methods_ABCD
        End Get
    End Property
    ''' <summary>
    ''' Three-loaded-conductor PVC copper table with the same row meaning. Example: B1 (col. 4) with
    ''' size 16 reads Res(3, 5) = 68.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_4_PVC_Copper_ThreeLoadedConductors_Methods_ABCD() As Double(,)
        Get
            If Table52_4_PVC_Copper_ThreeLoadedConductors_Methods_ABCD Is Nothing Then
                Dim Res(7, 15) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300
                Res(1, 0) = 13.5 : Res(1, 1) = 18 : Res(1, 2) = 24 : Res(1, 3) = 31 : Res(1, 4) = 42 : Res(1, 5) = 56
                Res(1, 6) = 73 : Res(1, 7) = 89 : Res(1, 8) = 108 : Res(1, 9) = 136 : Res(1, 10) = 164 : Res(1, 11) = 188
                Res(1, 12) = 216 : Res(1, 13) = 245 : Res(1, 14) = 286 : Res(1, 15) = 328
                Res(2, 0) = 13 : Res(2, 1) = 17.5 : Res(2, 2) = 23 : Res(2, 3) = 29 : Res(2, 4) = 39 : Res(2, 5) = 52
                Res(2, 6) = 68 : Res(2, 7) = 83 : Res(2, 8) = 99 : Res(2, 9) = 125 : Res(2, 10) = 150 : Res(2, 11) = 172
                Res(2, 12) = 196 : Res(2, 13) = 223 : Res(2, 14) = 261 : Res(2, 15) = 298
                Res(3, 0) = 15.5 : Res(3, 1) = 21 : Res(3, 2) = 28 : Res(3, 3) = 36 : Res(3, 4) = 50 : Res(3, 5) = 68
                Res(3, 6) = 89 : Res(3, 7) = 110 : Res(3, 8) = 134 : Res(3, 9) = 171 : Res(3, 10) = 207 : Res(3, 11) = 239
                Res(3, 12) = 262 : Res(3, 13) = 296 : Res(3, 14) = 346 : Res(3, 15) = 394
                Res(4, 0) = 15 : Res(4, 1) = 20 : Res(4, 2) = 27 : Res(4, 3) = 34 : Res(4, 4) = 46 : Res(4, 5) = 62
                Res(4, 6) = 80 : Res(4, 7) = 99 : Res(4, 8) = 118 : Res(4, 9) = 149 : Res(4, 10) = 179 : Res(4, 11) = 206
                Res(4, 12) = 225 : Res(4, 13) = 255 : Res(4, 14) = 297 : Res(4, 15) = 339
                Res(5, 0) = 17.5 : Res(5, 1) = 24 : Res(5, 2) = 32 : Res(5, 3) = 41 : Res(5, 4) = 57 : Res(5, 5) = 76
                Res(5, 6) = 96 : Res(5, 7) = 119 : Res(5, 8) = 144 : Res(5, 9) = 184 : Res(5, 10) = 223 : Res(5, 11) = 259
                Res(5, 12) = 299 : Res(5, 13) = 341 : Res(5, 14) = 403 : Res(5, 15) = 464
                Res(6, 0) = 18 : Res(6, 1) = 24 : Res(6, 2) = 30 : Res(6, 3) = 38 : Res(6, 4) = 50 : Res(6, 5) = 64
                Res(6, 6) = 82 : Res(6, 7) = 98 : Res(6, 8) = 116 : Res(6, 9) = 143 : Res(6, 10) = 169 : Res(6, 11) = 192
                Res(6, 12) = 217 : Res(6, 13) = 243 : Res(6, 14) = 280 : Res(6, 15) = 316
                Res(7, 0) = 19 : Res(7, 1) = 24 : Res(7, 2) = 33 : Res(7, 3) = 41 : Res(7, 4) = 54 : Res(7, 5) = 70
                Res(7, 6) = 92 : Res(7, 7) = 110 : Res(7, 8) = 130 : Res(7, 9) = 162 : Res(7, 10) = 193 : Res(7, 11) = 220
                Res(7, 12) = 247 : Res(7, 13) = 278 : Res(7, 14) = 320 : Res(7, 15) = 359
                Table52_4_PVC_Copper_ThreeLoadedConductors_Methods_ABCD = Res
            End If
            Return Table52_4_PVC_Copper_ThreeLoadedConductors_Methods_ABCD
        End Get
    End Property
    ''' <summary>
    ''' Aluminium counterpart, with the same zero cells for 1.5 and for D2 below 16. Example: C
    ''' (col. 6) with size 35 reads Res(5, 7) = 90.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_4_PVC_Aluminium_ThreeLoadedConductors_Methods_ABCD() As Double(,)
        Get
            If Table52_4_PVC_Aluminium_ThreeLoadedConductors_Methods_ABCD Is Nothing Then
                Dim Res(7, 15) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300
                Res(1, 0) = 0 : Res(1, 1) = 14 : Res(1, 2) = 18.5 : Res(1, 3) = 24 : Res(1, 4) = 32 : Res(1, 5) = 43
                Res(1, 6) = 57 : Res(1, 7) = 70 : Res(1, 8) = 84 : Res(1, 9) = 107 : Res(1, 10) = 129 : Res(1, 11) = 149
                Res(1, 12) = 170 : Res(1, 13) = 194 : Res(1, 14) = 227 : Res(1, 15) = 261
                Res(2, 0) = 0 : Res(2, 1) = 13.5 : Res(2, 2) = 17.5 : Res(2, 3) = 23 : Res(2, 4) = 31 : Res(2, 5) = 41
                Res(2, 6) = 53 : Res(2, 7) = 65 : Res(2, 8) = 78 : Res(2, 9) = 98 : Res(2, 10) = 118 : Res(2, 11) = 135
                Res(2, 12) = 155 : Res(2, 13) = 176 : Res(2, 14) = 207 : Res(2, 15) = 237
                Res(3, 0) = 0 : Res(3, 1) = 16.5 : Res(3, 2) = 22 : Res(3, 3) = 28 : Res(3, 4) = 39 : Res(3, 5) = 53
                Res(3, 6) = 70 : Res(3, 7) = 86 : Res(3, 8) = 104 : Res(3, 9) = 133 : Res(3, 10) = 161 : Res(3, 11) = 186
                Res(3, 12) = 204 : Res(3, 13) = 230 : Res(3, 14) = 269 : Res(3, 15) = 306
                Res(4, 0) = 0 : Res(4, 1) = 15.5 : Res(4, 2) = 21 : Res(4, 3) = 27 : Res(4, 4) = 36 : Res(4, 5) = 48
                Res(4, 6) = 62 : Res(4, 7) = 77 : Res(4, 8) = 92 : Res(4, 9) = 116 : Res(4, 10) = 139 : Res(4, 11) = 160
                Res(4, 12) = 176 : Res(4, 13) = 199 : Res(4, 14) = 232 : Res(4, 15) = 265
                Res(5, 0) = 0 : Res(5, 1) = 18.5 : Res(5, 2) = 25 : Res(5, 3) = 32 : Res(5, 4) = 44 : Res(5, 5) = 59
                Res(5, 6) = 73 : Res(5, 7) = 90 : Res(5, 8) = 110 : Res(5, 9) = 140 : Res(5, 10) = 170 : Res(5, 11) = 197
                Res(5, 12) = 227 : Res(5, 13) = 259 : Res(5, 14) = 305 : Res(5, 15) = 351
                Res(6, 0) = 0 : Res(6, 1) = 18.5 : Res(6, 2) = 24 : Res(6, 3) = 30 : Res(6, 4) = 39 : Res(6, 5) = 50
                Res(6, 6) = 64 : Res(6, 7) = 77 : Res(6, 8) = 91 : Res(6, 9) = 112 : Res(6, 10) = 132 : Res(6, 11) = 150
                Res(6, 12) = 169 : Res(6, 13) = 190 : Res(6, 14) = 218 : Res(6, 15) = 247
                Res(7, 0) = 0 : Res(7, 1) = 0 : Res(7, 2) = 0 : Res(7, 3) = 0 : Res(7, 4) = 0 : Res(7, 5) = 53
                Res(7, 6) = 69 : Res(7, 7) = 83 : Res(7, 8) = 99 : Res(7, 9) = 122 : Res(7, 10) = 148 : Res(7, 11) = 169
                Res(7, 12) = 189 : Res(7, 13) = 214 : Res(7, 14) = 250 : Res(7, 15) = 282
                Table52_4_PVC_Aluminium_ThreeLoadedConductors_Methods_ABCD = Res
            End If
            Return Table52_4_PVC_Aluminium_ThreeLoadedConductors_Methods_ABCD
        End Get
    End Property
    ''' <summary>
    ''' XLPE copper three-conductor values in the same layout. Example: D1 (col. 7) with size 95
    ''' reads Res(6, 10) = 197.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_5_XLPE_Copper_ThreeLoadedConductors_Methods_ABCD() As Double(,)
        Get
            If Table52_5_XLPE_Copper_ThreeLoadedConductors_Methods_ABCD Is Nothing Then
                Dim Res(7, 15) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300
                Res(1, 0) = 17 : Res(1, 1) = 23 : Res(1, 2) = 31 : Res(1, 3) = 40 : Res(1, 4) = 54 : Res(1, 5) = 73
                Res(1, 6) = 95 : Res(1, 7) = 117 : Res(1, 8) = 141 : Res(1, 9) = 179 : Res(1, 10) = 216 : Res(1, 11) = 249
                Res(1, 12) = 285 : Res(1, 13) = 324 : Res(1, 14) = 380 : Res(1, 15) = 435
                Res(2, 0) = 16.5 : Res(2, 1) = 22 : Res(2, 2) = 30 : Res(2, 3) = 38 : Res(2, 4) = 51 : Res(2, 5) = 68
                Res(2, 6) = 89 : Res(2, 7) = 109 : Res(2, 8) = 130 : Res(2, 9) = 164 : Res(2, 10) = 197 : Res(2, 11) = 227
                Res(2, 12) = 259 : Res(2, 13) = 295 : Res(2, 14) = 346 : Res(2, 15) = 396
                Res(3, 0) = 20 : Res(3, 1) = 28 : Res(3, 2) = 37 : Res(3, 3) = 48 : Res(3, 4) = 66 : Res(3, 5) = 88
                Res(3, 6) = 117 : Res(3, 7) = 144 : Res(3, 8) = 175 : Res(3, 9) = 222 : Res(3, 10) = 269 : Res(3, 11) = 312
                Res(3, 12) = 342 : Res(3, 13) = 384 : Res(3, 14) = 450 : Res(3, 15) = 514
                Res(4, 0) = 19.5 : Res(4, 1) = 26 : Res(4, 2) = 35 : Res(4, 3) = 44 : Res(4, 4) = 60 : Res(4, 5) = 80
                Res(4, 6) = 105 : Res(4, 7) = 128 : Res(4, 8) = 154 : Res(4, 9) = 194 : Res(4, 10) = 233 : Res(4, 11) = 268
                Res(4, 12) = 300 : Res(4, 13) = 340 : Res(4, 14) = 398 : Res(4, 15) = 455
                Res(5, 0) = 22 : Res(5, 1) = 30 : Res(5, 2) = 40 : Res(5, 3) = 52 : Res(5, 4) = 71 : Res(5, 5) = 96
                Res(5, 6) = 119 : Res(5, 7) = 147 : Res(5, 8) = 179 : Res(5, 9) = 229 : Res(5, 10) = 278 : Res(5, 11) = 322
                Res(5, 12) = 371 : Res(5, 13) = 424 : Res(5, 14) = 500 : Res(5, 15) = 576
                Res(6, 0) = 21 : Res(6, 1) = 28 : Res(6, 2) = 36 : Res(6, 3) = 44 : Res(6, 4) = 58 : Res(6, 5) = 75
                Res(6, 6) = 96 : Res(6, 7) = 115 : Res(6, 8) = 135 : Res(6, 9) = 167 : Res(6, 10) = 197 : Res(6, 11) = 223
                Res(6, 12) = 251 : Res(6, 13) = 281 : Res(6, 14) = 324 : Res(6, 15) = 365
                Res(7, 0) = 23 : Res(7, 1) = 30 : Res(7, 2) = 39 : Res(7, 3) = 49 : Res(7, 4) = 65 : Res(7, 5) = 84
                Res(7, 6) = 107 : Res(7, 7) = 129 : Res(7, 8) = 153 : Res(7, 9) = 188 : Res(7, 10) = 226 : Res(7, 11) = 257
                Res(7, 12) = 287 : Res(7, 13) = 324 : Res(7, 14) = 375 : Res(7, 15) = 419
                Table52_5_XLPE_Copper_ThreeLoadedConductors_Methods_ABCD = Res
            End If
            Return Table52_5_XLPE_Copper_ThreeLoadedConductors_Methods_ABCD
        End Get
    End Property

    ''' <summary>
    ''' XLPE aluminium three-conductor values in the same layout. Example: A2 (col. 3) with size 50
    ''' reads Res(2, 8) = 104.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_5_XLPE_Aluminium_ThreeLoadedConductors_Methods_ABCD() As Double(,)
        Get
            If Table52_5_XLPE_Aluminium_ThreeLoadedConductors_Methods_ABCD Is Nothing Then
                Dim Res(7, 15) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300
                Res(1, 0) = 0 : Res(1, 1) = 19 : Res(1, 2) = 25 : Res(1, 3) = 32 : Res(1, 4) = 44 : Res(1, 5) = 58
                Res(1, 6) = 76 : Res(1, 7) = 94 : Res(1, 8) = 113 : Res(1, 9) = 142 : Res(1, 10) = 171 : Res(1, 11) = 197
                Res(1, 12) = 226 : Res(1, 13) = 256 : Res(1, 14) = 300 : Res(1, 15) = 344
                Res(2, 0) = 0 : Res(2, 1) = 18 : Res(2, 2) = 24 : Res(2, 3) = 31 : Res(2, 4) = 41 : Res(2, 5) = 55
                Res(2, 6) = 71 : Res(2, 7) = 87 : Res(2, 8) = 104 : Res(2, 9) = 131 : Res(2, 10) = 157 : Res(2, 11) = 180
                Res(2, 12) = 206 : Res(2, 13) = 233 : Res(2, 14) = 273 : Res(2, 15) = 313
                Res(3, 0) = 0 : Res(3, 1) = 22 : Res(3, 2) = 29 : Res(3, 3) = 38 : Res(3, 4) = 52 : Res(3, 5) = 71
                Res(3, 6) = 93 : Res(3, 7) = 116 : Res(3, 8) = 140 : Res(3, 9) = 179 : Res(3, 10) = 217 : Res(3, 11) = 251
                Res(3, 12) = 267 : Res(3, 13) = 300 : Res(3, 14) = 351 : Res(3, 15) = 402
                Res(4, 0) = 0 : Res(4, 1) = 21 : Res(4, 2) = 28 : Res(4, 3) = 35 : Res(4, 4) = 48 : Res(4, 5) = 64
                Res(4, 6) = 84 : Res(4, 7) = 103 : Res(4, 8) = 124 : Res(4, 9) = 156 : Res(4, 10) = 188 : Res(4, 11) = 216
                Res(4, 12) = 240 : Res(4, 13) = 272 : Res(4, 14) = 318 : Res(4, 15) = 364
                Res(5, 0) = 0 : Res(5, 1) = 24 : Res(5, 2) = 32 : Res(5, 3) = 41 : Res(5, 4) = 57 : Res(5, 5) = 76
                Res(5, 6) = 90 : Res(5, 7) = 112 : Res(5, 8) = 136 : Res(5, 9) = 174 : Res(5, 10) = 211 : Res(5, 11) = 245
                Res(5, 12) = 283 : Res(5, 13) = 323 : Res(5, 14) = 382 : Res(5, 15) = 440
                Res(6, 0) = 0 : Res(6, 1) = 22 : Res(6, 2) = 28 : Res(6, 3) = 35 : Res(6, 4) = 46 : Res(6, 5) = 59
                Res(6, 6) = 75 : Res(6, 7) = 90 : Res(6, 8) = 106 : Res(6, 9) = 130 : Res(6, 10) = 154 : Res(6, 11) = 174
                Res(6, 12) = 197 : Res(6, 13) = 220 : Res(6, 14) = 253 : Res(6, 15) = 286
                Res(7, 0) = 0 : Res(7, 1) = 0 : Res(7, 2) = 0 : Res(7, 3) = 0 : Res(7, 4) = 0 : Res(7, 5) = 64
                Res(7, 6) = 82 : Res(7, 7) = 98 : Res(7, 8) = 117 : Res(7, 9) = 144 : Res(7, 10) = 172 : Res(7, 11) = 197
                Res(7, 12) = 220 : Res(7, 13) = 250 : Res(7, 14) = 290 : Res(7, 15) = 326
                Table52_5_XLPE_Aluminium_ThreeLoadedConductors_Methods_ABCD = Res
            End If
            Return Table52_5_XLPE_Aluminium_ThreeLoadedConductors_Methods_ABCD
        End Get
    End Property

    ''' <summary>
    ''' Mineral method C table with 4 rows and 15 sizes up to 240. Rows 1 to 3 hold label columns 2
    ''' to 4 from TableNameUsedToGetImax. Example: col. 3 with size 25 reads Res(2, 6) = 112.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_6_Mineral_Method_C_PVCCovered() As Double(,)
        Get
            If Table52_6_Mineral_Method_C_PVCCovered Is Nothing Then
                Dim Res(3, 14) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240
                Res(1, 0) = 25 : Res(1, 1) = 34 : Res(1, 2) = 45 : Res(1, 3) = 57 : Res(1, 4) = 77 : Res(1, 5) = 102
                Res(1, 6) = 133 : Res(1, 7) = 163 : Res(1, 8) = 202 : Res(1, 9) = 247 : Res(1, 10) = 296 : Res(1, 11) = 340
                Res(1, 12) = 388 : Res(1, 13) = 440 : Res(1, 14) = 514
                Res(2, 0) = 21 : Res(2, 1) = 28 : Res(2, 2) = 37 : Res(2, 3) = 48 : Res(2, 4) = 65 : Res(2, 5) = 86
                Res(2, 6) = 112 : Res(2, 7) = 137 : Res(2, 8) = 169 : Res(2, 9) = 207 : Res(2, 10) = 249 : Res(2, 11) = 286
                Res(2, 12) = 327 : Res(2, 13) = 371 : Res(2, 14) = 434
                Res(3, 0) = 23 : Res(3, 1) = 31 : Res(3, 2) = 41 : Res(3, 3) = 52 : Res(3, 4) = 70 : Res(3, 5) = 92
                Res(3, 6) = 120 : Res(3, 7) = 147 : Res(3, 8) = 181 : Res(3, 9) = 221 : Res(3, 10) = 264 : Res(3, 11) = 303
                Res(3, 12) = 346 : Res(3, 13) = 392 : Res(3, 14) = 457
                Table52_6_Mineral_Method_C_PVCCovered = Res
            End If
            Return Table52_6_Mineral_Method_C_PVCCovered
        End Get
    End Property
    ''' <summary>
    ''' Bare-sheath counterpart with the same shape; GetTableWithCablesImax chooses it when
    ''' CableType.Sheath is Uncovered.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_7_Mineral_Method_C_BareCable() As Double(,)
        Get
            If Table52_7_Mineral_Method_C_BareCable Is Nothing Then
                Dim Res(3, 14) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240
                Res(1, 0) = 31 : Res(1, 1) = 42 : Res(1, 2) = 55 : Res(1, 3) = 70 : Res(1, 4) = 96 : Res(1, 5) = 127
                Res(1, 6) = 166 : Res(1, 7) = 203 : Res(1, 8) = 251 : Res(1, 9) = 307 : Res(1, 10) = 369 : Res(1, 11) = 424
                Res(1, 12) = 485 : Res(1, 13) = 550 : Res(1, 14) = 643
                Res(2, 0) = 26 : Res(2, 1) = 35 : Res(2, 2) = 47 : Res(2, 3) = 59 : Res(2, 4) = 81 : Res(2, 5) = 107
                Res(2, 6) = 140 : Res(2, 7) = 171 : Res(2, 8) = 212 : Res(2, 9) = 260 : Res(2, 10) = 312 : Res(2, 11) = 359
                Res(2, 12) = 410 : Res(2, 13) = 465 : Res(2, 14) = 544
                Res(3, 0) = 30 : Res(3, 1) = 41 : Res(3, 2) = 53 : Res(3, 3) = 67 : Res(3, 4) = 91 : Res(3, 5) = 119
                Res(3, 6) = 154 : Res(3, 7) = 187 : Res(3, 8) = 230 : Res(3, 9) = 280 : Res(3, 10) = 334 : Res(3, 11) = 383
                Res(3, 12) = 435 : Res(3, 13) = 492 : Res(3, 14) = 572
                Table52_7_Mineral_Method_C_BareCable = Res
            End If
            Return Table52_7_Mineral_Method_C_BareCable
        End Get
    End Property

    ''' <summary>
    ''' Six rows: row 0 holds the sizes up to 240, and rows 1 to 5 hold label columns 2 to 6 for
    ''' methods E, F and G. Example: G spaced (col. 5) with size 50 reads Res(4, 8) = 213.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_8_Mineral_Methods_E_F_G_PVCCovered() As Double(,)
        Get
            If Table52_8_Mineral_Method_E_F_G_PVCCovered Is Nothing Then
                Dim Res(5, 14) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240
                Res(1, 0) = 26 : Res(1, 1) = 36 : Res(1, 2) = 47 : Res(1, 3) = 60 : Res(1, 4) = 82 : Res(1, 5) = 109
                Res(1, 6) = 142 : Res(1, 7) = 174 : Res(1, 8) = 215 : Res(1, 9) = 264 : Res(1, 10) = 317 : Res(1, 11) = 364
                Res(1, 12) = 416 : Res(1, 13) = 472 : Res(1, 14) = 552
                Res(2, 0) = 22 : Res(2, 1) = 30 : Res(2, 2) = 40 : Res(2, 3) = 51 : Res(2, 4) = 69 : Res(2, 5) = 92
                Res(2, 6) = 120 : Res(2, 7) = 147 : Res(2, 8) = 182 : Res(2, 9) = 223 : Res(2, 10) = 267 : Res(2, 11) = 308
                Res(2, 12) = 352 : Res(2, 13) = 399 : Res(2, 14) = 466
                Res(3, 0) = 26 : Res(3, 1) = 34 : Res(3, 2) = 45 : Res(3, 3) = 57 : Res(3, 4) = 77 : Res(3, 5) = 102
                Res(3, 6) = 132 : Res(3, 7) = 161 : Res(3, 8) = 198 : Res(3, 9) = 241 : Res(3, 10) = 289 : Res(3, 11) = 331
                Res(3, 12) = 377 : Res(3, 13) = 426 : Res(3, 14) = 496
                Res(4, 0) = 28 : Res(4, 1) = 37 : Res(4, 2) = 49 : Res(4, 3) = 62 : Res(4, 4) = 84 : Res(4, 5) = 110
                Res(4, 6) = 142 : Res(4, 7) = 173 : Res(4, 8) = 213 : Res(4, 9) = 259 : Res(4, 10) = 309 : Res(4, 11) = 353
                Res(4, 12) = 400 : Res(4, 13) = 446 : Res(4, 14) = 497
                Res(5, 0) = 32 : Res(5, 1) = 43 : Res(5, 2) = 56 : Res(5, 3) = 71 : Res(5, 4) = 95 : Res(5, 5) = 125
                Res(5, 6) = 162 : Res(5, 7) = 197 : Res(5, 8) = 242 : Res(5, 9) = 294 : Res(5, 10) = 351 : Res(5, 11) = 402
                Res(5, 12) = 454 : Res(5, 13) = 507 : Res(5, 14) = 565
                Table52_8_Mineral_Method_E_F_G_PVCCovered = Res
            End If
            Return Table52_8_Mineral_Method_E_F_G_PVCCovered
        End Get
    End Property
    ''' <summary>
    ''' Bare mineral counterpart of the previous table for E, F and G, with the same six-row shape.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_9_Mineral_Methods_E_F_G_BareCable() As Double(,)
        Get
            If Table52_9_Mineral_Methods_E_F_G_BareCable Is Nothing Then
                Dim Res(5, 14) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240
                Res(1, 0) = 33 : Res(1, 1) = 45 : Res(1, 2) = 60 : Res(1, 3) = 76 : Res(1, 4) = 104 : Res(1, 5) = 137
                Res(1, 6) = 179 : Res(1, 7) = 220 : Res(1, 8) = 272 : Res(1, 9) = 333 : Res(1, 10) = 400 : Res(1, 11) = 460
                Res(1, 12) = 526 : Res(1, 13) = 596 : Res(1, 14) = 697
                Res(2, 0) = 28 : Res(2, 1) = 38 : Res(2, 2) = 50 : Res(2, 3) = 64 : Res(2, 4) = 87 : Res(2, 5) = 115
                Res(2, 6) = 150 : Res(2, 7) = 184 : Res(2, 8) = 228 : Res(2, 9) = 279 : Res(2, 10) = 335 : Res(2, 11) = 385
                Res(2, 12) = 441 : Res(2, 13) = 500 : Res(2, 14) = 584
                Res(3, 0) = 32 : Res(3, 1) = 43 : Res(3, 2) = 56 : Res(3, 3) = 71 : Res(3, 4) = 96 : Res(3, 5) = 127
                Res(3, 6) = 164 : Res(3, 7) = 200 : Res(3, 8) = 247 : Res(3, 9) = 300 : Res(3, 10) = 359 : Res(3, 11) = 411
                Res(3, 12) = 469 : Res(3, 13) = 530 : Res(3, 14) = 617
                Res(4, 0) = 35 : Res(4, 1) = 47 : Res(4, 2) = 61 : Res(4, 3) = 78 : Res(4, 4) = 105 : Res(4, 5) = 137
                Res(4, 6) = 178 : Res(4, 7) = 216 : Res(4, 8) = 266 : Res(4, 9) = 323 : Res(4, 10) = 385 : Res(4, 11) = 441
                Res(4, 12) = 498 : Res(4, 13) = 557 : Res(4, 14) = 624
                Res(5, 0) = 40 : Res(5, 1) = 54 : Res(5, 2) = 70 : Res(5, 3) = 89 : Res(5, 4) = 120 : Res(5, 5) = 157
                Res(5, 6) = 204 : Res(5, 7) = 248 : Res(5, 8) = 304 : Res(5, 9) = 370 : Res(5, 10) = 441 : Res(5, 11) = 505
                Res(5, 12) = 565 : Res(5, 13) = 629 : Res(5, 14) = 704
                Table52_9_Mineral_Methods_E_F_G_BareCable = Res
            End If
            Return Table52_9_Mineral_Methods_E_F_G_BareCable
        End Get
    End Property
    ''' <summary>
    ''' Per-method PVC copper table for E, F and G, with 19 sizes up to 630. Rows 1 and 2 (col. 2
    ''' and 3, used by E) stop at 300 and hold 0 beyond it. Rows 3 to 7 (the F and G columns) hold 0
    ''' below 25. Example: F trefoil (col. 5) with size 95 reads Res(4, 10) = 264.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_10_PVC_Copper_Methods_EFG() As Double(,)
        Get
            If Table52_10_PVC_Copper_Methods_EFG Is Nothing Then
                Dim Res(7, 18) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300 : Res(0, 16) = 400 : Res(0, 17) = 500
                Res(0, 18) = 630
                Res(1, 0) = 22 : Res(1, 1) = 30 : Res(1, 2) = 40 : Res(1, 3) = 51 : Res(1, 4) = 70 : Res(1, 5) = 94
                Res(1, 6) = 119 : Res(1, 7) = 148 : Res(1, 8) = 180 : Res(1, 9) = 232 : Res(1, 10) = 282 : Res(1, 11) = 328
                Res(1, 12) = 379 : Res(1, 13) = 434 : Res(1, 14) = 514 : Res(1, 15) = 593 : Res(1, 16) = 0 : Res(1, 17) = 0
                Res(1, 18) = 0
                Res(2, 0) = 18.5 : Res(2, 1) = 25 : Res(2, 2) = 34 : Res(2, 3) = 43 : Res(2, 4) = 60 : Res(2, 5) = 80
                Res(2, 6) = 101 : Res(2, 7) = 126 : Res(2, 8) = 153 : Res(2, 9) = 196 : Res(2, 10) = 238 : Res(2, 11) = 276
                Res(2, 12) = 319 : Res(2, 13) = 364 : Res(2, 14) = 430 : Res(2, 15) = 497 : Res(2, 16) = 0 : Res(2, 17) = 0
                Res(2, 18) = 0
                Res(3, 0) = 0 : Res(3, 1) = 0 : Res(3, 2) = 0 : Res(3, 3) = 0 : Res(3, 4) = 0 : Res(3, 5) = 0
                Res(3, 6) = 131 : Res(3, 7) = 162 : Res(3, 8) = 196 : Res(3, 9) = 251 : Res(3, 10) = 304 : Res(3, 11) = 352
                Res(3, 12) = 406 : Res(3, 13) = 463 : Res(3, 14) = 546 : Res(3, 15) = 629 : Res(3, 16) = 754
                Res(3, 17) = 868 : Res(3, 18) = 1005
                Res(4, 0) = 0 : Res(4, 1) = 0 : Res(4, 2) = 0 : Res(4, 3) = 0 : Res(4, 4) = 0 : Res(4, 5) = 0
                Res(4, 6) = 110 : Res(4, 7) = 137 : Res(4, 8) = 167 : Res(4, 9) = 216 : Res(4, 10) = 264 : Res(4, 11) = 308
                Res(4, 12) = 356 : Res(4, 13) = 409 : Res(4, 14) = 485 : Res(4, 15) = 561 : Res(4, 16) = 656
                Res(4, 17) = 749 : Res(4, 18) = 855
                Res(5, 0) = 0 : Res(5, 1) = 0 : Res(5, 2) = 0 : Res(5, 3) = 0 : Res(5, 4) = 0 : Res(5, 5) = 0
                Res(5, 6) = 114 : Res(5, 7) = 143 : Res(5, 8) = 174 : Res(5, 9) = 225 : Res(5, 10) = 275 : Res(5, 11) = 321
                Res(5, 12) = 372 : Res(5, 13) = 427 : Res(5, 14) = 507 : Res(5, 15) = 587 : Res(5, 16) = 689
                Res(5, 17) = 789 : Res(5, 18) = 905
                Res(6, 0) = 0 : Res(6, 1) = 0 : Res(6, 2) = 0 : Res(6, 3) = 0 : Res(6, 4) = 0 : Res(6, 5) = 0
                Res(6, 6) = 146 : Res(6, 7) = 181 : Res(6, 8) = 219 : Res(6, 9) = 281 : Res(6, 10) = 341 : Res(6, 11) = 396
                Res(6, 12) = 456 : Res(6, 13) = 521 : Res(6, 14) = 615 : Res(6, 15) = 709 : Res(6, 16) = 852
                Res(6, 17) = 982 : Res(6, 18) = 1138
                Res(7, 0) = 0 : Res(7, 1) = 0 : Res(7, 2) = 0 : Res(7, 3) = 0 : Res(7, 4) = 0 : Res(7, 5) = 0
                Res(7, 6) = 130 : Res(7, 7) = 162 : Res(7, 8) = 197 : Res(7, 9) = 254 : Res(7, 10) = 311 : Res(7, 11) = 362
                Res(7, 12) = 419 : Res(7, 13) = 480 : Res(7, 14) = 569 : Res(7, 15) = 659 : Res(7, 16) = 795
                Res(7, 17) = 920 : Res(7, 18) = 1070
                Table52_10_PVC_Copper_Methods_EFG = Res
            End If
            Return Table52_10_PVC_Copper_Methods_EFG
        End Get
    End Property
    ''' <summary>
    ''' PVC aluminium counterpart; its E rows also hold 0 at size 1.5. Example: E with three phases
    ''' (col. 3) and size 16 reads Res(2, 5) = 61.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_11_PVC_Aluminium_Methods_EFG() As Double(,)
        Get
            If Table52_11_PVC_Aluminium_Methods_EFG Is Nothing Then
                Dim Res(7, 18) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300 : Res(0, 16) = 400 : Res(0, 17) = 500
                Res(0, 18) = 630
                Res(1, 0) = 0 : Res(1, 1) = 23 : Res(1, 2) = 31 : Res(1, 3) = 39 : Res(1, 4) = 54 : Res(1, 5) = 73
                Res(1, 6) = 89 : Res(1, 7) = 111 : Res(1, 8) = 135 : Res(1, 9) = 173 : Res(1, 10) = 210 : Res(1, 11) = 244
                Res(1, 12) = 282 : Res(1, 13) = 322 : Res(1, 14) = 380 : Res(1, 15) = 439 : Res(1, 16) = 0 : Res(1, 17) = 0
                Res(1, 18) = 0
                Res(2, 0) = 0 : Res(2, 1) = 19.5 : Res(2, 2) = 26 : Res(2, 3) = 33 : Res(2, 4) = 46 : Res(2, 5) = 61
                Res(2, 6) = 78 : Res(2, 7) = 96 : Res(2, 8) = 117 : Res(2, 9) = 150 : Res(2, 10) = 183 : Res(2, 11) = 212
                Res(2, 12) = 245 : Res(2, 13) = 280 : Res(2, 14) = 330 : Res(2, 15) = 381 : Res(2, 16) = 0 : Res(2, 17) = 0
                Res(2, 18) = 0
                Res(3, 0) = 0 : Res(3, 1) = 0 : Res(3, 2) = 0 : Res(3, 3) = 0 : Res(3, 4) = 0 : Res(3, 5) = 0
                Res(3, 6) = 98 : Res(3, 7) = 122 : Res(3, 8) = 149 : Res(3, 9) = 192 : Res(3, 10) = 235 : Res(3, 11) = 273
                Res(3, 12) = 316 : Res(3, 13) = 363 : Res(3, 14) = 430 : Res(3, 15) = 497 : Res(3, 16) = 600 : Res(3, 17) = 694
                Res(3, 18) = 808
                Res(4, 0) = 0 : Res(4, 1) = 0 : Res(4, 2) = 0 : Res(4, 3) = 0 : Res(4, 4) = 0 : Res(4, 5) = 0
                Res(4, 6) = 84 : Res(4, 7) = 105 : Res(4, 8) = 128 : Res(4, 9) = 166 : Res(4, 10) = 203 : Res(4, 11) = 237
                Res(4, 12) = 274 : Res(4, 13) = 315 : Res(4, 14) = 375 : Res(4, 15) = 434 : Res(4, 16) = 526
                Res(4, 17) = 610 : Res(4, 18) = 711
                Res(5, 0) = 0 : Res(5, 1) = 0 : Res(5, 2) = 0 : Res(5, 3) = 0 : Res(5, 4) = 0 : Res(5, 5) = 0
                Res(5, 6) = 87 : Res(5, 7) = 109 : Res(5, 8) = 133 : Res(5, 9) = 173 : Res(5, 10) = 212 : Res(5, 11) = 247
                Res(5, 12) = 287 : Res(5, 13) = 330 : Res(5, 14) = 392 : Res(5, 15) = 455 : Res(5, 16) = 552
                Res(5, 17) = 640 : Res(5, 18) = 746
                Res(6, 0) = 0 : Res(6, 1) = 0 : Res(6, 2) = 0 : Res(6, 3) = 0 : Res(6, 4) = 0 : Res(6, 5) = 0
                Res(6, 6) = 112 : Res(6, 7) = 139 : Res(6, 8) = 169 : Res(6, 9) = 217 : Res(6, 10) = 265 : Res(6, 11) = 308
                Res(6, 12) = 356 : Res(6, 13) = 407 : Res(6, 14) = 482 : Res(6, 15) = 557 : Res(6, 16) = 671
                Res(6, 17) = 775 : Res(6, 18) = 900
                Res(7, 0) = 0 : Res(7, 1) = 0 : Res(7, 2) = 0 : Res(7, 3) = 0 : Res(7, 4) = 0 : Res(7, 5) = 0
                Res(7, 6) = 99 : Res(7, 7) = 124 : Res(7, 8) = 152 : Res(7, 9) = 196 : Res(7, 10) = 241 : Res(7, 11) = 282
                Res(7, 12) = 327 : Res(7, 13) = 376 : Res(7, 14) = 447 : Res(7, 15) = 519 : Res(7, 16) = 629
                Res(7, 17) = 730 : Res(7, 18) = 852
                Table52_11_PVC_Aluminium_Methods_EFG = Res
            End If
            Return Table52_11_PVC_Aluminium_Methods_EFG
        End Get
    End Property
    ''' <summary>
    ''' XLPE copper counterpart with the same zero pattern. Example: G not spaced (col. 7) with size
    ''' 400 reads Res(6, 16) = 1085.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_12_XLPE_Copper_Methods_EFG() As Double(,)
        Get
            If Table52_12_XLPE_Copper_Methods_EFG Is Nothing Then
                Dim Res(7, 18) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300 : Res(0, 16) = 400 : Res(0, 17) = 500
                Res(0, 18) = 630
                Res(1, 0) = 26 : Res(1, 1) = 36 : Res(1, 2) = 49 : Res(1, 3) = 63 : Res(1, 4) = 86 : Res(1, 5) = 115
                Res(1, 6) = 149 : Res(1, 7) = 185 : Res(1, 8) = 225 : Res(1, 9) = 289 : Res(1, 10) = 352 : Res(1, 11) = 410
                Res(1, 12) = 473 : Res(1, 13) = 542 : Res(1, 14) = 641 : Res(1, 15) = 741 : Res(1, 16) = 0 : Res(1, 17) = 0
                Res(1, 18) = 0
                Res(2, 0) = 23 : Res(2, 1) = 32 : Res(2, 2) = 42 : Res(2, 3) = 54 : Res(2, 4) = 75 : Res(2, 5) = 100
                Res(2, 6) = 127 : Res(2, 7) = 158 : Res(2, 8) = 192 : Res(2, 9) = 246 : Res(2, 10) = 298 : Res(2, 11) = 346
                Res(2, 12) = 399 : Res(2, 13) = 456 : Res(2, 14) = 538 : Res(2, 15) = 621 : Res(2, 16) = 0 : Res(2, 17) = 0
                Res(2, 18) = 0
                Res(3, 0) = 0 : Res(3, 1) = 0 : Res(3, 2) = 0 : Res(3, 3) = 0 : Res(3, 4) = 0 : Res(3, 5) = 0
                Res(3, 6) = 161 : Res(3, 7) = 200 : Res(3, 8) = 242 : Res(3, 9) = 310 : Res(3, 10) = 377 : Res(3, 11) = 437
                Res(3, 12) = 504 : Res(3, 13) = 575 : Res(3, 14) = 679 : Res(3, 15) = 783 : Res(3, 16) = 940 : Res(3, 17) = 1083
                Res(3, 18) = 1254
                Res(4, 0) = 0 : Res(4, 1) = 0 : Res(4, 2) = 0 : Res(4, 3) = 0 : Res(4, 4) = 0 : Res(4, 5) = 0
                Res(4, 6) = 135 : Res(4, 7) = 169 : Res(4, 8) = 207 : Res(4, 9) = 268 : Res(4, 10) = 328 : Res(4, 11) = 383
                Res(4, 12) = 444 : Res(4, 13) = 510 : Res(4, 14) = 607 : Res(4, 15) = 703 : Res(4, 16) = 823 : Res(4, 17) = 946
                Res(4, 18) = 1088
                Res(5, 0) = 0 : Res(5, 1) = 0 : Res(5, 2) = 0 : Res(5, 3) = 0 : Res(5, 4) = 0 : Res(5, 5) = 0
                Res(5, 6) = 141 : Res(5, 7) = 176 : Res(5, 8) = 216 : Res(5, 9) = 279 : Res(5, 10) = 342 : Res(5, 11) = 400
                Res(5, 12) = 464 : Res(5, 13) = 533 : Res(5, 14) = 634 : Res(5, 15) = 736 : Res(5, 16) = 868
                Res(5, 17) = 998 : Res(5, 18) = 1151
                Res(6, 0) = 0 : Res(6, 1) = 0 : Res(6, 2) = 0 : Res(6, 3) = 0 : Res(6, 4) = 0 : Res(6, 5) = 0
                Res(6, 6) = 182 : Res(6, 7) = 226 : Res(6, 8) = 275 : Res(6, 9) = 353 : Res(6, 10) = 430 : Res(6, 11) = 500
                Res(6, 12) = 577 : Res(6, 13) = 661 : Res(6, 14) = 781 : Res(6, 15) = 902 : Res(6, 16) = 1085
                Res(6, 17) = 1253 : Res(6, 18) = 1454
                Res(7, 0) = 0 : Res(7, 1) = 0 : Res(7, 2) = 0 : Res(7, 3) = 0 : Res(7, 4) = 0 : Res(7, 5) = 0
                Res(7, 6) = 161 : Res(7, 7) = 201 : Res(7, 8) = 246 : Res(7, 9) = 318 : Res(7, 10) = 389 : Res(7, 11) = 454
                Res(7, 12) = 527 : Res(7, 13) = 605 : Res(7, 14) = 719 : Res(7, 15) = 833 : Res(7, 16) = 1008
                Res(7, 17) = 1169 : Res(7, 18) = 1362
                Table52_12_XLPE_Copper_Methods_EFG = Res
            End If
            Return Table52_12_XLPE_Copper_Methods_EFG
        End Get
    End Property
    ''' <summary>
    ''' XLPE aluminium counterpart with the same zero pattern. Example: F in line formation (col. 6)
    ''' with size 120 reads Res(5, 11) = 308.
    ''' </summary>
    Public Shared ReadOnly Property GetTable52_13_XLPE_Aluminium_Methods_EFG() As Double(,)
        Get
            If Table52_13_XLPE_Aluminium_Methods_EFG Is Nothing Then
                Dim Res(7, 18) As Double
                Res(0, 0) = 1.5 : Res(0, 1) = 2.5 : Res(0, 2) = 4 : Res(0, 3) = 6 : Res(0, 4) = 10 : Res(0, 5) = 16
                Res(0, 6) = 25 : Res(0, 7) = 35 : Res(0, 8) = 50 : Res(0, 9) = 70 : Res(0, 10) = 95 : Res(0, 11) = 120
                Res(0, 12) = 150 : Res(0, 13) = 185 : Res(0, 14) = 240 : Res(0, 15) = 300 : Res(0, 16) = 400 : Res(0, 17) = 500
                Res(0, 18) = 630
                Res(1, 0) = 0 : Res(1, 1) = 28 : Res(1, 2) = 38 : Res(1, 3) = 49 : Res(1, 4) = 67 : Res(1, 5) = 91
                Res(1, 6) = 108 : Res(1, 7) = 135 : Res(1, 8) = 164 : Res(1, 9) = 211 : Res(1, 10) = 257 : Res(1, 11) = 300
                Res(1, 12) = 346 : Res(1, 13) = 397 : Res(1, 14) = 470 : Res(1, 15) = 543 : Res(1, 16) = 0 : Res(1, 17) = 0
                Res(1, 18) = 0
                Res(2, 0) = 0 : Res(2, 1) = 24 : Res(2, 2) = 32 : Res(2, 3) = 42 : Res(2, 4) = 58 : Res(2, 5) = 77
                Res(2, 6) = 97 : Res(2, 7) = 120 : Res(2, 8) = 146 : Res(2, 9) = 187 : Res(2, 10) = 227 : Res(2, 11) = 263
                Res(2, 12) = 304 : Res(2, 13) = 347 : Res(2, 14) = 409 : Res(2, 15) = 471 : Res(2, 16) = 0 : Res(2, 17) = 0
                Res(2, 18) = 0
                Res(3, 0) = 0 : Res(3, 1) = 0 : Res(3, 2) = 0 : Res(3, 3) = 0 : Res(3, 4) = 0 : Res(3, 5) = 0
                Res(3, 6) = 121 : Res(3, 7) = 150 : Res(3, 8) = 184 : Res(3, 9) = 237 : Res(3, 10) = 289 : Res(3, 11) = 337
                Res(3, 12) = 389 : Res(3, 13) = 447 : Res(3, 14) = 530 : Res(3, 15) = 613 : Res(3, 16) = 740 : Res(3, 17) = 856
                Res(3, 18) = 996
                Res(4, 0) = 0 : Res(4, 1) = 0 : Res(4, 2) = 0 : Res(4, 3) = 0 : Res(4, 4) = 0 : Res(4, 5) = 0
                Res(4, 6) = 103 : Res(4, 7) = 129 : Res(4, 8) = 159 : Res(4, 9) = 206 : Res(4, 10) = 253 : Res(4, 11) = 296
                Res(4, 12) = 343 : Res(4, 13) = 395 : Res(4, 14) = 471 : Res(4, 15) = 547 : Res(4, 16) = 663
                Res(4, 17) = 770 : Res(4, 18) = 899
                Res(5, 0) = 0 : Res(5, 1) = 0 : Res(5, 2) = 0 : Res(5, 3) = 0 : Res(5, 4) = 0 : Res(5, 5) = 0
                Res(5, 6) = 107 : Res(5, 7) = 135 : Res(5, 8) = 165 : Res(5, 9) = 215 : Res(5, 10) = 264 : Res(5, 11) = 308
                Res(5, 12) = 358 : Res(5, 13) = 413 : Res(5, 14) = 492 : Res(5, 15) = 571 : Res(5, 16) = 694
                Res(5, 17) = 806 : Res(5, 18) = 942
                Res(6, 0) = 0 : Res(6, 1) = 0 : Res(6, 2) = 0 : Res(6, 3) = 0 : Res(6, 4) = 0 : Res(6, 5) = 0
                Res(6, 6) = 138 : Res(6, 7) = 172 : Res(6, 8) = 210 : Res(6, 9) = 271 : Res(6, 10) = 332 : Res(6, 11) = 387
                Res(6, 12) = 448 : Res(6, 13) = 515 : Res(6, 14) = 611 : Res(6, 15) = 708 : Res(6, 16) = 856
                Res(6, 17) = 991 : Res(6, 18) = 1154
                Res(7, 0) = 0 : Res(7, 1) = 0 : Res(7, 2) = 0 : Res(7, 3) = 0 : Res(7, 4) = 0 : Res(7, 5) = 0
                Res(7, 6) = 122 : Res(7, 7) = 153 : Res(7, 8) = 188 : Res(7, 9) = 244 : Res(7, 10) = 300 : Res(7, 11) = 351
                Res(7, 12) = 408 : Res(7, 13) = 470 : Res(7, 14) = 561 : Res(7, 15) = 652 : Res(7, 16) = 792
                Res(7, 17) = 921 : Res(7, 18) = 1077
                Table52_13_XLPE_Aluminium_Methods_EFG = Res
            End If
            Return Table52_13_XLPE_Aluminium_Methods_EFG
        End Get
    End Property
#End Region
End Class
End Namespace
