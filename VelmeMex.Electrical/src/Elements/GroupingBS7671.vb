' Models how cables are grouped and installed under BS7671: it holds the installation method, the
' item number within that method, soil and depth indexes, and tray and formation choices, and from
' them it picks illustration images and ground correction factors. Each setter routes through
' HandleChange. HandleChange first calls UpdateRestrictions, which moves the method and item
' number back into the lists allowed by the cable type and pole count. It then resets dependent
' values or recalculates the cable, and always raises OnPropertyChange last. The shared
' _lPreventAutoChanges flag stops these cascades from re-entering themselves, and the constructor,
' GetCopy and the preset factories raise it while they assign values in bulk.
Imports System.Drawing
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Reflection

Namespace Elements
Partial Public Class GroupingBS7671
    Inherits GroupingBase


#Region " New "

    Public Sub New()
        ' The flag stays raised while properties are initialised, so setters reached from
        ' InitializeProperties do not start restriction checks or cable recalculation on a
        ' half-built object.
        _lPreventAutoChanges = True
        InitializeProperties()
        UpdateRestrictions("")
        _lPreventAutoChanges = False
    End Sub

#End Region

#Region " Copy "

    ''' <summary>
    ''' Builds the copy with CopyUtil and then sets the domain references by hand. While the copy's
    ''' flag is raised, any HandleChange these assignments reach on the copy skips the restriction
    ''' and recalculation steps and only raises OnPropertyChange.
    ''' </summary>
    Public Overrides Function GetCopy() As GroupingBase
        Dim oCopy As GroupingBS7671 = CopyUtil.GetCopy(Of GroupingBS7671)(Me)
        oCopy._lPreventAutoChanges = True
        ' _Cable is assigned directly, so the copy refers to the same object this instance holds
        ' in _Cable.
        oCopy._Cable = _Cable
        'domain objects
        oCopy.CableType = Me.CableType
        oCopy.libCable = Me.libCable
        oCopy._lPreventAutoChanges = False
        Return oCopy
    End Function

#End Region

#Region " Standard "

    Public Overrides ReadOnly Property Standard() As ElectricalStandard
        Get
            Return ElectricalStandard.BS7671
        End Get
    End Property

    ''' <summary>
    ''' String.Format writes the enum by its member name, so method D gives "Reference Method : D".
    ''' </summary>
    Public Overrides ReadOnly Property ReferenceMethod() As String
        Get
            Return String.Format("Reference Method : {0}", InstallationMethod)
        End Get
    End Property

    Public Overrides ReadOnly Property ResourceFile() As String
        Get
            Return ResexFile
        End Get
    End Property

    ''' <summary>
    ''' Shared lazy cache of the localized strings, loaded on first use. Because it is never
    ''' cleared, it keeps the language that was current at that first access.
    ''' </summary>
    Private Shared _resx As Dictionary(Of String, String) = Nothing

    Private Shared ReadOnly Property Strings() As Dictionary(Of String, String)
        Get
            If _resx Is Nothing Then _resx = ResourceFiles.LoadLocalizedObjectInfo(ResexFile, VelmeMex.Applications.Application.Current.Language)
            Return _resx
        End Get
    End Property

    ''' <summary>
    ''' Looks a key up in the shared cache. A key that is absent gives the literal text "Resource
    ''' not found" instead of an exception.
    ''' </summary>
    Private Shared ReadOnly Property GetString(ByVal Key As String) As String
        Get
            If Not Strings.ContainsKey(Key) Then Return "Resource not found"
            Return Strings.Item(Key)
        End Get
    End Property

#End Region

#Region " Images "

#Region " Instalation Type "

    Public Overrides ReadOnly Property InstallationTypeImage() As Image
        Get
            Return Me.GetImageForInstallationMethodItemNo(InstallationMethodItemNo)
        End Get
    End Property

    ''' <summary>
    ''' Item 31 picks among four pictures using both the tray direction and the clearance, and every
    ''' other item uses the clearance alone. For example, item 31 on a tray that is not horizontal
    ''' with spaced cables gives image4.
    ''' </summary>
    Public Function GetImageForInstallationMethod_E() As Image
        'Method E
        If Me.InstallationMethodItemNo = 31 Then
            If Me.CableTraysRunning = CableTraysRunnings.Horizontal Then
                If Me.AirClearance = AirClearances.Touching Then Return Utils.GetImage("electrical\iec60364_method_e_image1.png")
                Return Utils.GetImage("electrical\iec60364_method_e_image2.png")
            Else
                If Me.AirClearance = AirClearances.Touching Then Return Utils.GetImage("electrical\iec60364_method_e_image3.png")
                Return Utils.GetImage("electrical\iec60364_method_e_image4.png")
            End If
        Else
            If Me.AirClearance = AirClearances.Touching Then  'cellular method or flat cables supported on a perforated horizontal tray fixed on steel vertical ladders not more close 2hx3d
                Return Utils.GetImage("electrical\iec60364_method_e_image7.png")
            Else    'flat cables supported on a perforated horizontal tray  no non-metallic fixed on steel vertical ladders not more close 2hx3d
                Return Utils.GetImage("electrical\iec60364_method_e_image8.png")
            End If
        End If
    End Function

    ''' <summary>
    ''' For item 31, touching cables laid in a line get an F picture, while spaced cables in a line
    ''' fall out of the Select and get the matching G picture. Any formation other than Line gets
    ''' the trefoil picture whatever the clearance. For example, a horizontal tray with spaced line
    ''' formation returns method_g_image1.
    ''' </summary>
    Public Function GetImageForInstallationMethod_F() As Image
        'Method F
        If Me.InstallationMethodItemNo = 31 Then
            If Me.CableTraysRunning = CableTraysRunnings.Horizontal Then  'horizontal
                If Me.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then  'single core line
                    Select Case Me.AirClearance
                        Case AirClearances.Touching
                            Return Utils.GetImage("electrical\iec60364_method_f_image1.png") '865-925
                    End Select
                    Return Utils.GetImage("electrical\iec60364_method_g_image1.png")   'flat formation
                Else    'three single core trifoil   865 & 925
                    Return Utils.GetImage("electrical\iec60364_method_f_image4.png")
                End If
            Else    'vertical runnings
                If Me.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then  'single core line
                    Select Case Me.AirClearance
                        Case AirClearances.Touching
                            Return Utils.GetImage("electrical\iec60364_method_f_image2.png") '900-960
                    End Select
                    Return Utils.GetImage("electrical\iec60364_method_g_image2.png")
                Else    'three single core trifoil   900 & 960
                    Return Utils.GetImage("electrical\iec60364_method_f_image5.png")
                End If
            End If
        Else
            If Me.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line Then  'single core line
                Return Utils.GetImage("electrical\iec60364_method_f_image3.png")   'single core line
            Else    'trifoil formation
                Return Utils.GetImage("electrical\iec60364_method_f_image6.png")
            End If
        End If
    End Function


    ''' <summary>
    ''' Only Horizontal selects image1, and every other SingleCoreFlatSpaced value, including
    ''' unlisted ones, selects image2.
    ''' </summary>
    Public Function GetImageForInstallationMethod_G() As Image
        Select Case Me.SingleCoreFlatMethod_G
            Case SingleCoreFlatSpaced.Horizontal
                Return Utils.GetImage("electrical\iec60364_method_g_image1.png")
            Case Else
                Return Utils.GetImage("electrical\iec60364_method_g_image2.png")
        End Select
    End Function

    ''' <summary>
    ''' Maps each touching-arrangement value to its own picture. A value not listed in the Select
    ''' falls through to the final GetImage call.
    ''' </summary>
    Public Function GetImageForAirArrangmentTouchingMethod_A_to_F() As Image
        Select Case Me.AirArrangmentTouchingIndex
            Case AirArrangmentCablesTouchings.BunchedInAir
                Return Utils.GetImage("electrical\electrical-cable-d1.gif")
            Case AirArrangmentCablesTouchings.SingleLayerOnWall
                Return Utils.GetImage("electrical\electrical-cable-d2.gif")
            Case AirArrangmentCablesTouchings.SingleLayerUnderCeiling
                Return Utils.GetImage("electrical\electrical-cable-d4.gif")  'Direct reading
            Case AirArrangmentCablesTouchings.SingleLayerOnCableTray
                Return Utils.GetImage("electrical\electrical-cable-n1.gif")  'Direct reading
            Case AirArrangmentCablesTouchings.SingleLayerOnLadder
                Return Utils.GetImage("electrical\electrical-cable-n5.gif")  'Direct reading
        End Select
        Return Utils.GetImage("")
    End Function

    ''' <summary>
    ''' Builds the file name from the item number, so item 31 loads
    ''' "electrical\iec60364_item_no_31.png". Because it is Shared, it depends on nothing but its
    ''' argument.
    ''' </summary>
    Public Shared Function GetImageForInstallationMethodItemNo(ItemNo As Integer) As Image
        Return Utils.GetImage(String.Format("electrical\iec60364_item_no_{0}.png", ItemNo))
    End Function

    ''' <summary>
    ''' The picture depends on three things: whether the method is D, whether the cable is
    ''' single-pole, and whether it is single-phase. For example, method D with one pole and three
    ''' phases gives d2_image4, while another method with one pole and three phases gives d2_image2.
    ''' Multi-pole cables outside method D always get d1_image1.
    ''' </summary>
    Public Function GetImageForInstallationMethod_D() As Image
        If Me.InstallationMethod = BS7671_InstallationMethod.D Then
            If Me.CablePoles = 1 Then
                If Me.Phases = 1 Then
                    Return Utils.GetImage("electrical\iec60364_method_d2_image3.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_d2_image4.png")
                End If
            Else
                If Me.Phases = 1 Then
                    Return Utils.GetImage("electrical\iec60364_method_d2_image1.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_d2_image2.png")
                End If
            End If
        Else
            If Me.CablePoles = 1 Then
                If Me.Phases = 1 Then
                    Return Utils.GetImage("electrical\iec60364_method_d2_image3.png")
                Else
                    Return Utils.GetImage("electrical\iec60364_method_d2_image2.png")
                End If
            Else
                Return Utils.GetImage("electrical\iec60364_method_d1_image1.png")
            End If
        End If
    End Function

#End Region

#End Region

#Region " Shorcuts "

    ''' <summary>
    ''' Each read builds a fresh instance rather than returning a shared one. The flag is raised
    ''' while presets are applied, so the new values are not checked against restrictions or
    ''' overwritten by the item-number reset. Item 1 is the first permitted item for method A, so
    ''' the preset matches that method's default.
    ''' </summary>
    Public Shared ReadOnly Property LowVoltageGrouping() As GroupingBS7671
        Get
            Dim oGrouping As New GroupingBS7671
            oGrouping._lPreventAutoChanges = True
            oGrouping.CableType = Libraries.Cables.SharedLib.GetCableType(CableTypeIndex.NYA)
            oGrouping.AirTemperatureIndex = AmbientAirTemperatureIndex.Degrees30
            oGrouping.AirClearance = AirClearances.Touching
            oGrouping.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line
            oGrouping.InstallationMethod = BS7671_InstallationMethod.A
            oGrouping.InstallationMethodItemNo = 1
            oGrouping._lPreventAutoChanges = False
            Return oGrouping
        End Get
    End Property

    ''' <summary>
    ''' Like LowVoltageGrouping, this builds a new instance on each read with the flag raised, here
    ''' with the N2XSY cable type and a single circuit.
    ''' </summary>
    Public Shared ReadOnly Property MediumVoltageGrouping() As GroupingBS7671
        Get
            Dim oGrouping As New GroupingBS7671
            oGrouping._lPreventAutoChanges = True
            oGrouping.CableType = Libraries.Cables.SharedLib.GetCableType(CableTypeIndex.N2XSY)
            oGrouping.InstallationMethod = BS7671_InstallationMethod.A
            oGrouping.InstallationMethodItemNo = 1
            oGrouping.AirTemperatureIndex = AmbientAirTemperatureIndex.Degrees30
            oGrouping.AirClearance = AirClearances.Touching
            oGrouping.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line
            oGrouping.NumberOfCircuits = 1
            oGrouping.NumberOfCircuits = 1
            oGrouping._lPreventAutoChanges = False
            Return oGrouping
        End Get
    End Property

#End Region

#Region " GroupingType "

    ''' <summary>
    ''' Only method D counts as a ground installation, and every other method, including Table4D5,
    ''' is reported as Air.
    ''' </summary>
    Public Overrides ReadOnly Property GetGroupingType As GroupingTypes
        Get
            Select Case Me.InstallationMethod
                Case BS7671_InstallationMethod.D
                    Return GroupingTypes.Ground
                Case Else
                    Return GroupingTypes.Air
            End Select
        End Get
    End Property

#End Region

#Region " Properties "

    ''' <summary>
    ''' The stored integer is cast to the enum when read, so any integer written here comes back as
    ''' an enum value even if that value has no named member.
    ''' </summary>
    Private _InstallationMethod As VelmeMex.DataTypes.TInteger = New VelmeMex.DataTypes.TInteger(0)
    Public Property InstallationMethod() As BS7671_InstallationMethod
        Get
            Return CType(_InstallationMethod.Value, BS7671_InstallationMethod)
        End Get
        Set(ByVal Value As BS7671_InstallationMethod)
            _InstallationMethod.Value = Value
            ' The name passed here must match the lowercase case labels in HandleChange after
            ' ToLowerInvariant, or the item-number reset for this property will not run.
            Me.HandleChange("InstallationMethod")
        End Set
    End Property

    ''' <summary>
    ''' Starts at 1, which is the first permitted item for method A.
    ''' </summary>
    Private _InstallationMethodItemNo As VelmeMex.DataTypes.TInteger = New VelmeMex.DataTypes.TInteger(1)
    Public Property InstallationMethodItemNo() As Integer
        Get
            Return _InstallationMethodItemNo.Value
        End Get
        Set(ByVal Value As Integer)
            _InstallationMethodItemNo.Value = Value
            Me.HandleChange("InstallationMethodItemNo")
        End Set
    End Property
#Region "SoilThermalResistivity"

    ''' <summary>
    ''' The default index 7 is compared against the BS7671SoilThermalResistivityIndex members in
    ''' SoilThermalResistivityValue.
    ''' </summary>
    Private _SoilThermalResistivity As VelmeMex.DataTypes.TInteger = New VelmeMex.DataTypes.TInteger(7)

    ''' <summary>
    ''' Converts the stored index into its numeric resistivity. Any index not listed, including
    ''' out-of-range values, returns 3.
    ''' </summary>
    Public ReadOnly Property SoilThermalResistivityValue As Double
        Get
            Select Case _SoilThermalResistivity.Value
                Case BS7671SoilThermalResistivityIndex.Soil_050
                    Return 0.5
                Case BS7671SoilThermalResistivityIndex.Soil_080
                    Return 0.8
                Case BS7671SoilThermalResistivityIndex.Soil_100
                    Return 1
                Case BS7671SoilThermalResistivityIndex.Soil_120
                    Return 1.2
                Case BS7671SoilThermalResistivityIndex.Soil_150
                    Return 1.5
                Case BS7671SoilThermalResistivityIndex.Soil_200
                    Return 2
                Case BS7671SoilThermalResistivityIndex.Soil_250
                    Return 2.5
                Case Else   '300
                    Return 3
            End Select
        End Get
    End Property

    Public Property SoilthermalResistivityIndex() As BS7671SoilThermalResistivityIndex
        Get
            Return _SoilThermalResistivity.Value
        End Get
        Set(ByVal Value As BS7671SoilThermalResistivityIndex)
            ' The setter writes the index without range checks. An unknown index therefore reads
            ' back as 3 from SoilThermalResistivityValue.
            _SoilThermalResistivity.Value = Value
            Me.HandleChange("SoilthermalResistivityIndex")
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The depth index starts at 2 and is written without range checks.
    ''' </summary>
    Private _DepthOfLayingIndex As VelmeMex.DataTypes.TInteger = New VelmeMex.DataTypes.TInteger(2)
    Public Property DepthOfLayingIndex() As BS7671DepthsOfLayingIndex
        Get
            Return _DepthOfLayingIndex.Value
        End Get
        Set(ByVal Value As BS7671DepthsOfLayingIndex)
            _DepthOfLayingIndex.Value = Value
            Me.HandleChange("DepthOfLayingIndex")
        End Set
    End Property


    Private _CableTraysRunning As VelmeMex.DataTypes.TInteger = New VelmeMex.DataTypes.TInteger(0)
    Public Property CableTraysRunning() As CableTraysRunnings
        Get
            Return CType(_CableTraysRunning.Value, CableTraysRunnings)
        End Get
        Set(ByVal Value As CableTraysRunnings)
            _CableTraysRunning.Value = Value
            Me.HandleChange("CableTraysRunning")
        End Set
    End Property

    ''' <summary>
    ''' Changing this value resets the item number through the "singlecoreflatmethod_g" case in
    ''' HandleChange.
    ''' </summary>
    Private _SingleCoreFlatMethod_G As VelmeMex.DataTypes.TInteger = New VelmeMex.DataTypes.TInteger(0)
    Public Property SingleCoreFlatMethod_G() As SingleCoreFlatSpaced
        Get
            Return CType(_SingleCoreFlatMethod_G.Value, SingleCoreFlatSpaced)
        End Get
        Set(ByVal Value As SingleCoreFlatSpaced)
            _SingleCoreFlatMethod_G.Value = Value
            Me.HandleChange("SingleCoreFlatMethod_G")
        End Set
    End Property



    Private _AirArrangmentTouchingIndex As VelmeMex.DataTypes.TInteger = New VelmeMex.DataTypes.TInteger(0)
    Public Property AirArrangmentTouchingIndex() As AirArrangmentCablesTouchings
        Get
            Return _AirArrangmentTouchingIndex.Value
        End Get
        Set(ByVal Value As AirArrangmentCablesTouchings)
            _AirArrangmentTouchingIndex.Value = Value
            Me.HandleChange("AirArrangmentTouchingIndex")
        End Set
    End Property

#End Region

#Region " Property Changes "

    ''' <summary>
    ''' Cascades only when the flag is down. It checks restrictions first, then raises the flag so
    ''' that writes made by the cascade do not re-enter, and lowers it again afterwards.
    ''' OnPropertyChange runs in every case, so observers are notified even during bulk assignment.
    ''' </summary>
    Protected Overrides Sub HandleChange(ByVal PropertyName As String)
        If Not (_lPreventAutoChanges) Then

            Me.UpdateRestrictions(PropertyName)
            _lPreventAutoChanges = True
            ' ToLowerInvariant makes the match ignore case, and every case label has to be written
            ' in lowercase.
            Select Case PropertyName.ToLowerInvariant
                Case "installationmethod", "singlecoreflatmethod_g", "airsinglecorecablearrangment"
                    ' Writes the backing field directly, so no HandleChange or OnPropertyChange is
                    ' raised for the item number. For example, switching to method G sets item 36,
                    ' and switching to E or F sets item 31.
                    _InstallationMethodItemNo.Value = Me.InstallationMethod_Default_Item_No
                Case "cablepoles", "peseparateconductorcheck", "peseparateconductormanually"
                    ' DirectCast throws if _Cable holds an object of any other type. If _Cable is
                    ' Nothing, the call on it throws instead of skipping.
                    DirectCast(_Cable, Cable).CalculateCable(True, False)
                Case "libcable"
                    ' A change to the library cable triggers recalculation only when the cable's
                    ' ManuallyFlag is set.
                    If DirectCast(_Cable, Cable).ManuallyFlag Then DirectCast(_Cable, Cable).CalculateCable(True, False)
            End Select
            _lPreventAutoChanges = False
        End If
        Me.OnPropertyChange(PropertyName)
    End Sub

    ''' <summary>
    ''' Runs the base restrictions first and then corrects this class's own fields, with the flag
    ''' raised so that the setters used here do not cascade. The item number is checked only after
    ''' the method has been replaced, because the allowed items depend on the new method.
    ''' </summary>
    Protected Overrides Sub UpdateRestrictions(ByVal PropertyName As String)
        If _lPreventAutoChanges Then Return
        MyBase.UpdateRestrictions(PropertyName)
        _lPreventAutoChanges = True
        If Not (Me.PermitedInstallationMethods.Contains(Me.InstallationMethod)) Then
            ' Every branch of PermitedInstallationMethods adds A first, so the list is never empty
            ' and this fallback is always A. For example, a flat cable with a protective conductor
            ' that is set to B moves to A, and item 4 then becomes 1.
            Me.InstallationMethod = Me.PermitedInstallationMethods(0)
            If Not (Me.PermitedInstallationMethodItemNos.Contains(Me.InstallationMethodItemNo)) Then
                Me.InstallationMethodItemNo = Me.PermitedInstallationMethodItemNos(0)
            End If
        End If
        _lPreventAutoChanges = False
    End Sub

#End Region

#Region " Table 4A1 Reference Methods "

    ''' <summary>
    ''' Rebuilt on each read from the cable type and the pole count. Flat cables with a protective
    ''' conductor take precedence over insulated wires, and both take precedence over the pole-based
    ''' lists. Method D is offered only when the cable type allows installation in ground.
    ''' </summary>
    Public ReadOnly Property PermitedInstallationMethods() As List(Of BS7671_InstallationMethod)
        Get

            Dim oList As New List(Of BS7671_InstallationMethod)

            If Me.CableType.FlatCableWithProtectiveConductor Then
                oList.Add(BS7671_InstallationMethod.A)
                oList.Add(BS7671_InstallationMethod.C)
                oList.Add(BS7671_InstallationMethod.Table4D5)
            ElseIf Me.CableType.IsInsulatedWire Then
                oList.Add(BS7671_InstallationMethod.A)
                oList.Add(BS7671_InstallationMethod.B)
            Else
                ' A single-pole cable may use F and G, while any other pole count, including zero,
                ' uses E instead.
                Select Case Me.CablePoles
                    Case 1
                        oList.Add(BS7671_InstallationMethod.A)
                        oList.Add(BS7671_InstallationMethod.B)
                        oList.Add(BS7671_InstallationMethod.C)
                        If Me.CableType.InstallationInGound Then
                            oList.Add(BS7671_InstallationMethod.D)
                        End If
                        oList.Add(BS7671_InstallationMethod.F)
                        oList.Add(BS7671_InstallationMethod.G)
                    Case Else
                        oList.Add(BS7671_InstallationMethod.A)
                        oList.Add(BS7671_InstallationMethod.B)
                        oList.Add(BS7671_InstallationMethod.C)
                        If Me.CableType.InstallationInGound Then
                            oList.Add(BS7671_InstallationMethod.D)
                        End If
                        oList.Add(BS7671_InstallationMethod.E)
                End Select
            End If

            Return oList
        End Get
    End Property

    ''' <summary>
    ''' Order matters because the first entry is the default item for the method. For E, that
    ''' default is 31 even though 22 is also allowed. A method with no case here produces an empty
    ''' list.
    ''' </summary>
    Public ReadOnly Property PermitedInstallationMethodItemNos() As List(Of Integer)
        Get
            Dim oList As New List(Of Integer)
            Select Case Me.InstallationMethod
                Case BS7671_InstallationMethod.A
                    oList.Add(1)
                    oList.Add(2)
                    oList.Add(3)
                    oList.Add(12)
                    oList.Add(15)
                    oList.Add(16)

                Case BS7671_InstallationMethod.B
                    oList.Add(4)
                    oList.Add(6)
                    oList.Add(7)
                    oList.Add(8)
                    oList.Add(9)
                    oList.Add(10)
                    oList.Add(40)
                    oList.Add(41)
                    oList.Add(42)
                    oList.Add(43)
                    oList.Add(44)
                    oList.Add(45)
                    oList.Add(46)
                    oList.Add(47)
                    oList.Add(50)
                    oList.Add(52)
                    oList.Add(54)
                    oList.Add(55)
                    oList.Add(56)
                    oList.Add(59)

                Case BS7671_InstallationMethod.C
                    oList.Add(20)
                    oList.Add(21)
                    oList.Add(23)
                    oList.Add(30)
                    oList.Add(57)   '2-PVC Twin
                    oList.Add(58)   '2-PVC Twin
                Case BS7671_InstallationMethod.D
                    oList.Add(70)
                    oList.Add(72)
                    oList.Add(73)
                Case BS7671_InstallationMethod.E
                    oList.Add(31)
                    oList.Add(22)
                    oList.Add(32)
                    oList.Add(33)
                    oList.Add(34)
                    oList.Add(35)
                Case BS7671_InstallationMethod.F
                    oList.Add(31)
                    oList.Add(32)
                    oList.Add(33)
                    oList.Add(34)
                    oList.Add(35)
                Case BS7671_InstallationMethod.G
                    oList.Add(36)
                Case BS7671_InstallationMethod.Table4D5
                    oList.Add(100)
                    oList.Add(101)
                    oList.Add(102)
                    oList.Add(103)

            End Select
            Return oList
        End Get
    End Property

    ''' <summary>
    ''' Only if Installation method is D
    ''' </summary>
    Public ReadOnly Property IsGroundTemperatureAvailable As Boolean
        Get
            Return Me.InstallationMethod = BS7671_InstallationMethod.D
        End Get
    End Property

    ''' <summary>
    ''' Item(0) throws ArgumentOutOfRangeException when the current method has no allowed items, and
    ''' HandleChange reads this value after each change of method.
    ''' </summary>
    Public ReadOnly Property InstallationMethod_Default_Item_No() As Integer
        Get
            Return Me.PermitedInstallationMethodItemNos.Item(0)
        End Get
    End Property

    Public ReadOnly Property InstallationMethodItemNoImage() As System.Drawing.Image
        Get
            Return Me.GetImageForInstallationMethodItemNo(InstallationMethodItemNo)
        End Get
    End Property

    ''' <summary>
    ''' The name depends on both the item number and CablePoles, so changing the pole count can
    ''' change the name without changing the item number.
    ''' </summary>
    Public ReadOnly Property InstallationMethodItemNoName() As String
        Get
            Return GetInstallationMethodItemNoName(InstallationMethodItemNo, CablePoles)
        End Get
    End Property

#End Region

#Region " Method Groups "

    ''' <summary>
    ''' Air temperature is offered exactly when ground temperature is not, so only method D turns it
    ''' off.
    ''' </summary>
    Public ReadOnly Property IsAirTemperatureAvailable() As Boolean
        Get
            Return Not (Me.IsGroundTemperatureAvailable)
        End Get
    End Property

    Public ReadOnly Property IsInstallationMethod_D() As Boolean
        Get
            Return Me.InstallationMethod = BS7671_InstallationMethod.D
        End Get
    End Property

    Public ReadOnly Property IsInstallationMethod_EF() As Boolean
        Get
            Return Me.InstallationMethod = BS7671_InstallationMethod.E OrElse Me.InstallationMethod = BS7671_InstallationMethod.F
        End Get
    End Property

    Public ReadOnly Property IsInstallationMethod_G() As Boolean
        Get
            Return Me.InstallationMethod = BS7671_InstallationMethod.G
        End Get
    End Property

    Public ReadOnly Property IsInstallationMethod_ABC() As Boolean
        Get
            Return Me.InstallationMethod = BS7671_InstallationMethod.A OrElse Me.InstallationMethod = BS7671_InstallationMethod.B OrElse Me.InstallationMethod = BS7671_InstallationMethod.C
        End Get
    End Property

#End Region

#Region " Reference Method selections "

    ''' <summary>
    ''' Pipe clearance and cable clearance below split method D by item 70, so for a given method D
    ''' item at most one of them is true.
    ''' </summary>
    Public ReadOnly Property IsPipeClearanceAvailable() As Boolean
        Get
            Return Me.IsInstallationMethod_D AndAlso Me.InstallationMethodItemNo = 70
        End Get
    End Property

    Public ReadOnly Property IsCableClearanceAvailable() As Boolean
        Get
            Return Me.IsInstallationMethod_D AndAlso Me.InstallationMethodItemNo <> 70
        End Get
    End Property

    ''' <summary>
    ''' Uses the same test, CablePoles = 1, that PermitedInstallationMethods uses to choose between
    ''' offering F and G or offering E.
    ''' </summary>
    Public ReadOnly Property IsCableFormationSinglePole() As Boolean
        Get
            Return Me.CablePoles = 1
        End Get
    End Property

#End Region

#Region " XY_Charateristics "

#Region " fG Grouping Method F and G"

    ''' <summary>
    ''' Shared slots that every instance uses for current-carrying capacity and voltage-drop tables,
    ''' grouped in A and B pairs per table. All of them start as Nothing.
    ''' </summary>
    Private Shared CurrentCarryingCapacity_Table_4H1A As BS7671_Reference_Method_F_and_G = Nothing
    Private Shared VoltageDrop_Table_4H1B As BS7671_Voltage_Drop_Reference_F_and_G = Nothing
    Private Shared CurrentCarryingCapacity_Table_4H2A As BS7671_Reference_Method_F_and_G = Nothing
    Private Shared VoltageDrop_Table_4H2B As BS7671_Voltage_Drop_Reference_F_and_G = Nothing
    Private Shared CurrentCarryingCapacity_Table_4H3A As BS7671_Reference_Method_F_and_G = Nothing
    Private Shared VoltageDrop_Table_4H3B As BS7671_Voltage_Drop_Reference_F_and_G = Nothing
    Private Shared CurrentCarryingCapacity_Table_4H4A As BS7671_Reference_Method_F_and_G = Nothing
    Private Shared VoltageDrop_Table_4H4B As BS7671_Voltage_Drop_Reference_F_and_G = Nothing
    Private Shared CurrentCarryingCapacity_Table_4J1A As BS7671_Reference_Method_F_and_G = Nothing
    Private Shared VoltageDrop_Table_4J1B As BS7671_Voltage_Drop_Reference_F_and_G = Nothing
    Private Shared CurrentCarryingCapacity_Table_4J2A As BS7671_Reference_Method_F_and_G = Nothing
    Private Shared VoltageDrop_Table_4J2B As BS7671_Voltage_Drop_Reference_F_and_G = Nothing
    Private Shared CurrentCarryingCapacity_Table_4J3A As BS7671_Reference_Method_F_and_G = Nothing
    Private Shared VoltageDrop_Table_4J3B As BS7671_Voltage_Drop_Reference_F_and_G = Nothing
    Private Shared CurrentCarryingCapacity_Table_4J4A As BS7671_Reference_Method_F_and_G = Nothing
    Private Shared VoltageDrop_Table_4J4B As BS7671_Voltage_Drop_Reference_F_and_G = Nothing

#End Region

#Region " Tables 4D and 4E "

    ''' <summary>
    ''' Most of these shared table slots are typed Object, except VoltageDrop_Table_4D4B, which has
    ''' a concrete single-core type. All of them start as Nothing.
    ''' </summary>
    Private Shared CurrentCarryingCapacity_Table_4D1A As Object = Nothing
    Private Shared VoltageDrop_Table_4D1B As Object = Nothing
    Private Shared CurrentCarryingCapacity_Table_4D3A As Object = Nothing
    Private Shared VoltageDrop_Table_4D3B As Object = Nothing
    Private Shared CurrentCarryingCapacity_Table_4E3A As Object = Nothing
    Private Shared VoltageDrop_Table_4E3B As Object = Nothing
    Private Shared CurrentCarryingCapacity_Table_4D2A As Object = Nothing
    Private Shared CurrentCarryingCapacity_Table_4D4A As Object = Nothing
    Private Shared VoltageDrop_Table_4D4B As BS7671VoltageDrop_Table_4D4B_SingleCore = Nothing
    Private Shared CurrentCarryingCapacity_AND_VoltageDrop_Table_4D5 As Object = Nothing
    Private Shared CurrentCarryingCapacity_Table_4E4A As Object = Nothing
    Private Shared VoltageDrop_Table_4E4B As Object = Nothing
    Private Shared CurrentCarryingCapacity_Table_4E1A As Object = Nothing
    Private Shared VoltageDrop_Table_4E1B As Object = Nothing
    Private Shared CurrentCarryingCapacity_Table_4E2A As Object = Nothing
    Private Shared VoltageDrop_Table_4E2B As Object = Nothing
    Private Shared VoltageDrop_Table_4D2B As Object = Nothing
    Private Shared Appendix_Table_41 As Object = Nothing
    Private Shared Appendix_Table_45 As Object = Nothing

#End Region

#End Region

#Region " XY_Find & Calculate "

#Region " Find fg Grouping factors "

    ''' <summary>
    ''' Only method D takes a value from the soil thermal resistivity lookup. Every other method
    ''' leaves the factor at 1.
    ''' </summary>
    Public Overrides ReadOnly Property fG() As Double
        Get
            Dim f_G As Double = 1
            Select Case Me.InstallationMethod
                Case BS7671_InstallationMethod.D
                    f_G = Findk3_Table_4B3_soilThermal_Resistivity()
            End Select
            Return f_G
        End Get
    End Property

    ''' <summary>
    ''' Schema entry for fG, labelled k3 like the soil lookup it reports, with format N2 and a
    ''' default of 1.
    ''' </summary>
    Private _fGSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k3", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Factor, False, "")

#End Region

#Region " Find fd & use Table "

    ''' <summary>
    ''' Only method D takes a value from the depth-of-laying lookup. Every other method returns 1.
    ''' </summary>
    Public Overrides ReadOnly Property fd() As Double
        Get
            Dim f_d As Double = 1
            Select Case Me.InstallationMethod
                Case BS7671_InstallationMethod.D
                    f_d = Findk4_Table_4B4_Depth_of_Laying()
            End Select
            Return f_d
        End Get
    End Property

    ''' <summary>
    ''' Schema entry for fd, labelled k4 to match the depth lookup used above.
    ''' </summary>
    Private _fdSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k4", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Factor, False, "")

#End Region

#Region " Find fH LoadFactor "

    ''' <summary>
    ''' Schema entry labelled k2 for the fH factor. Its property is not overridden in this class.
    ''' </summary>
    Private _fHSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k2", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Factor, False, "")

#End Region

#Region " Find ftheta temp factor "

    ''' <summary>
    ''' Schema entry labelled k1 for the temperature factor, with the same format and default of 1
    ''' as the other factor schemas.
    ''' </summary>
    Private _fThetaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k1", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Factor, False, "")

#End Region

#End Region

End Class
End Namespace
