Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Namespace Elements
    Partial Public Class GroupingIEC60502_2
        Inherits GroupingBase

        ''' <summary>
        ''' The flag is raised while InitializeProperties runs, so any HandleChange reached from it
        ''' skips UpdateRestrictions and the cable recalculation but still notifies listeners. The
        ''' flag has to be cleared before the final UpdateRestrictions call, because that method
        ''' returns at once while the flag is set; the empty property name asks for a general pass
        ''' over the restrictions after initialization.
        ''' </summary>
        Public Sub New()
            _lPreventAutoChanges = True
            InitializeProperties()
            _lPreventAutoChanges = False
            UpdateRestrictions("")
        End Sub

        ''' <summary>
        ''' Makes a copy through the reflection copier, then reassigns the cable link, cable type
        ''' and library entry from the source onto the copy. These assignments run with the copy's
        ''' suppression flag raised, and the flag is dropped afterwards without a call to
        ''' UpdateRestrictions, so the copy is handed back as assigned.
        ''' </summary>
        Public Overrides Function GetCopy() As GroupingBase
            Dim NewObject As GroupingIEC60502_2
            ' The copier's result is assigned to a GroupingIEC60502_2 variable without a cast,
            ' which relies on the copier returning an object of this same type.
            NewObject = VelmeMex.Reflection.CopyUtil.GetCopy(Me)
            ' The flag is set on the copy rather than on Me because only the copy's members are
            ' written below; any HandleChange those writes reach on the copy skips restriction
            ' updates and recalculation.
            NewObject._lPreventAutoChanges = True
            NewObject._Cable = _Cable
            NewObject.CableType = CableType
            NewObject.libCable = libCable
            NewObject._lPreventAutoChanges = False

            Return NewObject
        End Function

        ''' <summary>
        ''' Converts an HD384 grouping by copying the shared cable and environment settings one by
        ''' one and then mapping the installation method. The constructor has already run its own
        ''' UpdateRestrictions; during the copying the flag holds off change handling, and clearing
        ''' it at the end does not rerun restrictions.
        ''' </summary>
        Public Shared Function FromOldGroupingHD384(Source As GroupingHD384) As GroupingIEC60502_2
            ' In VB the function name acts as the return variable, so every assignment below
            ' writes into the object returned when the function ends.
            FromOldGroupingHD384 = New GroupingIEC60502_2
            FromOldGroupingHD384._lPreventAutoChanges = True
            FromOldGroupingHD384.CableType = Source.CableType
            FromOldGroupingHD384.libCable = Source.libCable
            FromOldGroupingHD384.CablePoles = Source.CablePoles
            FromOldGroupingHD384.NumberOfCircuits = Source.NumberOfCircuits
            FromOldGroupingHD384.NumberOfCableTrays = Source.NumberOfCableTrays

            FromOldGroupingHD384.AirTemperatureIndex = Source.AirTemperatureIndex
            FromOldGroupingHD384.SoilTemperatureIndex = Source.SoilTemperatureIndex
            FromOldGroupingHD384.AirClearance = Source.AirClearance

            ' Only the two buried HD384 methods have direct counterparts here. A source in ducts
            ' becomes InToGroundInDucts, direct burial becomes InToGroundDirectly, and every other
            ' HD384 method becomes InAir, which GetGroupingType then reports as Air.
            Select Case Source.InstallationMethod
                Case GroupingHD384.HD384_InstallationMethod.InToGroundDirectly
                    FromOldGroupingHD384.InstallationMethod = GroupingIEC60502_2.IEC60502_2_InstallationMethod.InToGroundDirectly
                Case GroupingHD384.HD384_InstallationMethod.InToGroundInDucts
                    FromOldGroupingHD384.InstallationMethod = GroupingIEC60502_2.IEC60502_2_InstallationMethod.InToGroundInDucts
                Case Else
                    FromOldGroupingHD384.InstallationMethod = GroupingIEC60502_2.IEC60502_2_InstallationMethod.InAir
            End Select
            ' Dropping the flag does not call UpdateRestrictions, so restrictions are next
            ' evaluated on the first later property change that reaches HandleChange.
            FromOldGroupingHD384._lPreventAutoChanges = False
        End Function

        ''' <summary>
        ''' Same conversion as the HD384 one, for a BS7671 grouping: settings are copied under the
        ''' raised flag and the method is mapped afterward.
        ''' </summary>
        Public Shared Function FromOldGroupingBS7671(Source As GroupingBS7671) As GroupingIEC60502_2
            FromOldGroupingBS7671 = New GroupingIEC60502_2
            FromOldGroupingBS7671._lPreventAutoChanges = True
            FromOldGroupingBS7671.CableType = Source.CableType
            FromOldGroupingBS7671.libCable = Source.libCable
            FromOldGroupingBS7671.CablePoles = Source.CablePoles
            FromOldGroupingBS7671.NumberOfCircuits = Source.NumberOfCircuits
            FromOldGroupingBS7671.NumberOfCableTrays = Source.NumberOfCableTrays

            FromOldGroupingBS7671.AirTemperatureIndex = Source.AirTemperatureIndex
            FromOldGroupingBS7671.SoilTemperatureIndex = Source.SoilTemperatureIndex
            FromOldGroupingBS7671.AirClearance = Source.AirClearance

            ' Method D is the only BS7671 method mapped to a buried method, and it becomes
            ' InToGroundDirectly; no BS7671 method leads to InToGroundInDucts, and all others
            ' become InAir.
            Select Case Source.InstallationMethod
                Case GroupingBS7671.BS7671_InstallationMethod.D
                    FromOldGroupingBS7671.InstallationMethod = GroupingIEC60502_2.IEC60502_2_InstallationMethod.InToGroundDirectly
                Case Else
                    FromOldGroupingBS7671.InstallationMethod = GroupingIEC60502_2.IEC60502_2_InstallationMethod.InAir
            End Select
            FromOldGroupingBS7671._lPreventAutoChanges = False
        End Function

        ''' <summary>
        ''' Same conversion for an IEC 60364 grouping, with a three-way method mapping.
        ''' </summary>
        Public Shared Function FromOldGroupingIEC60364(Source As GroupingIEC60364) As GroupingIEC60502_2
            FromOldGroupingIEC60364 = New GroupingIEC60502_2
            FromOldGroupingIEC60364._lPreventAutoChanges = True
            FromOldGroupingIEC60364.CableType = Source.CableType
            FromOldGroupingIEC60364.libCable = Source.libCable
            FromOldGroupingIEC60364.CablePoles = Source.CablePoles
            FromOldGroupingIEC60364.NumberOfCircuits = Source.NumberOfCircuits
            FromOldGroupingIEC60364.NumberOfCableTrays = Source.NumberOfCableTrays

            FromOldGroupingIEC60364.AirTemperatureIndex = Source.AirTemperatureIndex
            FromOldGroupingIEC60364.SoilTemperatureIndex = Source.SoilTemperatureIndex
            FromOldGroupingIEC60364.AirClearance = Source.AirClearance

            ' D2 maps to direct burial and D1 to buried ducts; every remaining IEC 60364 method
            ' falls into InAir.
            Select Case Source.InstallationMethod
                Case GroupingIEC60364.IEC60364_InstallationMethod.D2
                    FromOldGroupingIEC60364.InstallationMethod = GroupingIEC60502_2.IEC60502_2_InstallationMethod.InToGroundDirectly
                Case GroupingIEC60364.IEC60364_InstallationMethod.D1
                    FromOldGroupingIEC60364.InstallationMethod = GroupingIEC60502_2.IEC60502_2_InstallationMethod.InToGroundInDucts
                Case Else
                    FromOldGroupingIEC60364.InstallationMethod = GroupingIEC60502_2.IEC60502_2_InstallationMethod.InAir
            End Select
            FromOldGroupingIEC60364._lPreventAutoChanges = False
        End Function

#Region " Resources "

        ''' <summary>
        ''' Returns ResexFile, the same name the Strings cache loads its localized texts from.
        ''' </summary>
        Public Overrides ReadOnly Property ResourceFile As String
            Get
                Return ResexFile
            End Get
        End Property

        ''' <summary>
        ''' Fills the shared dictionary lazily on first access, using the application language
        ''' current at that moment. Later reads reuse the cached dictionary, so a language change
        ''' made after the first lookup is not picked up by this class.
        ''' </summary>
        Private Shared ReadOnly Property Strings As Dictionary(Of String, String)
            Get
                If _resx Is Nothing Then
                    _resx = Localization.ResourceFiles.LoadLocalizedObjectInfo(ResexFile, Applications.Application.Current.Language)
                End If
                Return _resx
            End Get
        End Property

        ''' <summary>
        ''' Looks up a localized text by key; Shadows hides any base member of the same name so
        ''' calls in this class use this cache. A missing key does not throw:
        ''' GetString("DuctsTouching") returns "DuctsTouching, Resource not found" when that entry
        ''' is absent, and that text then appears in Description or ReferenceMethod.
        ''' </summary>
        Private Shared Shadows ReadOnly Property GetString(Key As String) As String
            Get
                If (Strings.ContainsKey(Key) = False) Then
                    Return String.Format("{0}, Resource not found", Key)
                End If
                Return Strings.Item(Key)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Cache behind Strings, shared by all instances; Nothing means it has not been loaded yet.
        ''' </summary>
        Private Shared _resx As Dictionary(Of String, String) = Nothing

        ''' <summary>
        ''' Chooses the item-E picture for installation in air from the pole count and the tray
        ''' system. Single-core cables use B.23 pictures, picked further by formation on horizontal
        ''' perforated trays and ladders; three-core cables use B.22 pictures, picked by whether
        ''' AirClearance is Touching. If nothing matches, such as a tray system or formation outside
        ''' the listed ones, filename stays empty and only the folder prefix reaches GetImage.
        ''' </summary>
        Public ReadOnly Property GetImageForInstallationMethod_E As System.Drawing.Image
            Get
                Dim filename As String = ""

                ' CablePoles = 1 is the single-core test used throughout the class; any other pole
                ' count, including 0, takes the three-core branch.
                If CablePoles = 1 Then
                    'Single Core Cable
                    Select Case CableTraysSystem
                        Case IEC60502_2_CableTraySystems.PerforatedTraysHorizontal
                            'Item Refence E
                            Select Case AirSingleCoreCableFormation
                                Case IEC60502_2_AirSingleCoreCable.Trefoil
                                    filename = "iec60502_2_table_b23_row3.png"
                                Case IEC60502_2_AirSingleCoreCable.FlatSpaced, IEC60502_2_AirSingleCoreCable.FlatTouching
                                    filename = "iec60502_2_table_b23_row1.png"
                            End Select
                        ' Vertical perforated trays have one single-core picture, so the formation
                        ' is not consulted here.
                        Case IEC60502_2_CableTraySystems.PerforatedTraysVertical
                            'Item Refence E
                            filename = "iec60502_2_table_b23_row4.png"
                        Case IEC60502_2_CableTraySystems.LadderSupportsHorizontal
                            'Item Refence E
                            Select Case AirSingleCoreCableFormation
                                Case IEC60502_2_AirSingleCoreCable.Trefoil
                                    filename = "iec60502_2_table_b23_row5.png"
                                Case IEC60502_2_AirSingleCoreCable.FlatSpaced, IEC60502_2_AirSingleCoreCable.FlatTouching
                                    filename = "iec60502_2_table_b23_row2.png"
                            End Select
                    End Select
                Else
                    'Three Core Cable
                    Select Case CableTraysSystem
                        ' For three-core cables each tray system has two pictures: Touching picks
                        ' the first, and every other AirClearance value picks the second.
                        Case IEC60502_2_CableTraySystems.PerforatedTraysHorizontal
                            'Item Refence E
                            If AirClearance = AirClearances.Touching Then
                                filename = "iec60502_2_table_b22_row1.png"
                            Else
                                filename = "iec60502_2_table_b22_row2.png"
                            End If
                        Case IEC60502_2_CableTraySystems.PerforatedTraysVertical
                            'Item Refence E
                            If AirClearance = AirClearances.Touching Then
                                filename = "iec60502_2_table_b22_row3.png"
                            Else
                                filename = "iec60502_2_table_b22_row4.png"
                            End If
                        Case IEC60502_2_CableTraySystems.LadderSupportsHorizontal
                            'Item Refence E
                            If AirClearance = AirClearances.Touching Then
                                filename = "iec60502_2_table_b22_row5.png"
                            Else
                                filename = "iec60502_2_table_b22_row6.png"
                            End If
                    End Select
                End If

                ' Each image property that picks a file builds the same relative path, the
                ' electrical folder followed by the chosen file name.
                Return Imaging.Utils.GetImage(String.Format("electrical\{0}", filename))
            End Get
        End Property

        ''' <summary>
        ''' Picks the item-D picture for buried installation by method and poles, with single-core
        ''' cables split further into trefoil and any other formation. InAir matches no case and
        ''' leaves filename empty; InstallationMethodItemNoImage and InstallationTypeImage only call
        ''' this for buried methods.
        ''' </summary>
        Public ReadOnly Property GetImageForInstallationMethod_D As System.Drawing.Image
            Get
                Dim filename As String = ""

                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        If CablePoles = 1 Then
                            If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                'Item Refence D
                                filename = "iec60502_2_table_b2_col_2.png"
                            Else
                                'For flat formation d must be > 3F for more than one cable and >7F for just one cable
                                'Item Refence D
                                filename = "iec60502_2_table_b2_col_3.png"
                            End If
                        Else
                            'Arcorging to correlation between old HD384 Table and IEC60502 it is the same table (5F)
                            'Item Refence D
                            filename = "iec60502_2_table_b6_col_2.png"
                        End If

                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        If CablePoles = 1 Then
                            If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                'Item Refence D
                                filename = "iec60502_2_table_b2_col_4.png"
                            Else
                                '3D for formation s<2D
                                '3A for s =0.25D
                                '3B for s=0.5D
                                '3C for side by side touching
                                'Item Refence D
                                filename = "iec60502_2_table_b2_col_5.png"
                            End If
                        Else
                            'Arcorging to correlation between old HD384 Table and IEC60502 it is the same table (5H)
                            'Item Refence D
                            filename = "iec60502_2_table_b6_col_3.png"
                        End If
                End Select

                Return Imaging.Utils.GetImage(String.Format("electrical\{0}", filename))
            End Get
        End Property

        ''' <summary>
        ''' Builds a new preset on every read: single-core N2XSY cable laid directly in the ground,
        ''' one circuit, with the air settings filled as well. Because each access creates a new
        ''' object, a caller can change the result without affecting the next read. The flag keeps
        ''' the setters from updating restrictions or recalculating while the values are assigned.
        ''' </summary>
        Public Shared ReadOnly Property MediumVoltageGrouping As GroupingIEC60502_2
            Get
                ' Assigning to the property name inside its own getter sets the return value; it
                ' is not a recursive read.
                MediumVoltageGrouping = New GroupingIEC60502_2
                MediumVoltageGrouping._lPreventAutoChanges = True
                MediumVoltageGrouping.CableType = Libraries.Cables.SharedLib.GetCableType(CableTypeIndex.N2XSY)
                MediumVoltageGrouping.CablePoles = 1
                'we need to update the grouping to Install on ground directly
                'Item Reference ./C
                MediumVoltageGrouping.InstallationMethod = IEC60502_2_InstallationMethod.InToGroundDirectly
                MediumVoltageGrouping.AirTemperatureIndex = AmbientAirTemperatureIndex.Degrees30
                MediumVoltageGrouping.AirClearance = AirClearances.Touching
                'Touching cable side by side
                MediumVoltageGrouping.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line
                MediumVoltageGrouping.NumberOfCircuits = 1
                'End of special features for MediumVoltageGrouping
                MediumVoltageGrouping._lPreventAutoChanges = False
            End Get
        End Property


        ''' <summary>
        ''' Splits the methods into two families: both buried methods report Ground and anything
        ''' else reports Air. AmbientTemperature and InstallationTypeImage branch on this result.
        ''' </summary>
        Public Overrides ReadOnly Property GetGroupingType As GroupingTypes
            Get
                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly, IEC60502_2_InstallationMethod.InToGroundInDucts
                        Return GroupingTypes.Ground
                    Case Else
                        Return GroupingTypes.Air
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Backing store for InstallationMethod, holding the enum as a TInteger that starts at 1,
        ''' so the enum member with value 1 is the initial method.
        ''' </summary>
        Private _InstallationMethod As New TInteger(1)
        ''' <summary>
        ''' The setter writes through to the TInteger and then calls HandleChange with its own name,
        ''' so a change notification is raised even while the suppression flag is on. The other enum
        ''' properties below follow the same pattern.
        ''' </summary>
        Public Property InstallationMethod As IEC60502_2_InstallationMethod
            Get
                Return _InstallationMethod.Value
            End Get
            Set(value As IEC60502_2_InstallationMethod)
                _InstallationMethod.Value = value
                HandleChange("InstallationMethod")
            End Set
        End Property

        ''' <summary>
        ''' Returns a fixed Greek label naming the method and whether the cable is single- or
        ''' three-core. These texts are not taken from the resource file, so they do not follow the
        ''' application language; an unmatched method leaves the empty string, which Description
        ''' then leaves out.
        ''' </summary>
        Public ReadOnly Property InstallationMethodItemNoName As String
            Get
                Dim sRet As String = ""
                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        If CablePoles = 1 Then
                            sRet = "Μονο-πολικά καλώδια θαμμένα απευθείας στο έδαφος"
                        Else
                            sRet = "Τρι-πολικά καλώδια θαμμένα απευθείας στο έδαφος"
                        End If
                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        If CablePoles = 1 Then
                            sRet = "Μονο-πολικά καλώδια θαμμένα σε οχετούς στο έδαφος"
                        Else
                            sRet = "Τρι-πολικά καλώδια θαμμένα σε οχετούς στο έδαφος"
                        End If
                    Case IEC60502_2_InstallationMethod.InAir
                        If CablePoles = 1 Then
                            sRet = "Μονο-πολικά καλώδια στον αέρα"
                        Else
                            sRet = "Τρι-πολικά καλώδια στον αέρα"
                        End If
                End Select

                Return sRet
            End Get
        End Property

        ''' <summary>
        ''' Starts at 1, which selects the first column of the soil grouping tables B.18 to B.21.
        ''' </summary>
        Private _SoilSpacingBetween As New TInteger(1)
        ''' <summary>In case of Installation in Soil this property cointains the Spacing Between cables or ducts and reference items are A, B and C</summary>
        Public Property SoilSpacingBetween As IEC60502_2_GroundSpacingBetween
            Get
                Return _SoilSpacingBetween.Value
            End Get
            Set(value As IEC60502_2_GroundSpacingBetween)
                _SoilSpacingBetween.Value = value
                HandleChange("SoilSpacingBetween")
            End Set
        End Property

        ''' <summary>
        ''' Starts at 3; DepthOfLayingValue, Table B.12 and Table B.13 all read this stored value.
        ''' </summary>
        Private _DepthOfLaying As New TInteger(3)
        Public Property DepthOfLaying As IEC60502_2_DepthOfLaying
            Get
                Return _DepthOfLaying.Value
            End Get
            Set(value As IEC60502_2_DepthOfLaying)
                _DepthOfLaying.Value = value
                HandleChange("DepthOfLaying")
            End Set
        End Property

        ''' <summary>
        ''' Starts at 5, which is position 4 in the resistivity arrays of Tables B.14 to B.17, the
        ''' column that holds 1 in every row of those tables.
        ''' </summary>
        Private _SoilThermalResistivity As New TInteger(5)
        Public Property SoilThermalResistivity As IEC60502_2_SoilThermalResistivityIndex
            Get
                Return _SoilThermalResistivity.Value
            End Get
            Set(value As IEC60502_2_SoilThermalResistivityIndex)
                _SoilThermalResistivity.Value = value
                HandleChange("SoilThermalResistivity")
            End Set
        End Property

        ''' <summary>
        ''' Starts at 1. Only Trefoil is tested anywhere; every other value is handled as the
        ''' non-trefoil case by the image and table-name code.
        ''' </summary>
        Private _SoilSingleCoreCableFormation As New TInteger(1)
        Public Property SoilSingleCoreCableFormation As IEC60502_2_GroundSingleCoreCable
            Get
                Return _SoilSingleCoreCableFormation.Value
            End Get
            Set(value As IEC60502_2_GroundSingleCoreCable)
                _SoilSingleCoreCableFormation.Value = value
                HandleChange("SoilSingleCoreCableFormation")
            End Set
        End Property

        ''' <summary>
        ''' Starts at 1; read by the air pictures, Table B.23 and the single-core air table names.
        ''' </summary>
        Private _AirSingleCoreCableFormation As New TInteger(1)
        Public Property AirSingleCoreCableFormation As IEC60502_2_AirSingleCoreCable
            Get
                Return _AirSingleCoreCableFormation.Value
            End Get
            Set(value As IEC60502_2_AirSingleCoreCable)
                _AirSingleCoreCableFormation.Value = value
                HandleChange("AirSingleCoreCableFormation")
            End Set
        End Property

        ''' <summary>
        ''' Starts at 1; chooses the tray layout used by Tables B.22 and B.23 and by the item-E
        ''' pictures.
        ''' </summary>
        Private _CableTraysSystem As New TInteger(1)
        Public Property CableTraysSystem As IEC60502_2_CableTraySystems
            Get
                Return _CableTraysSystem.Value
            End Get
            Set(value As IEC60502_2_CableTraySystems)
                _CableTraysSystem.Value = value
                HandleChange("CableTraysSystem")
            End Set
        End Property

        ''' <summary>
        ''' Central change hook. With the flag clear it re-evaluates restrictions first and then,
        ''' for two specific names, asks the owning cable to recalculate; with the flag set it skips
        ''' both. OnPropertyChange runs in every case, so listeners always hear about the change.
        ''' The name match is case-insensitive because the name is lowered before comparison.
        ''' </summary>
        Protected Overrides Sub HandleChange(PropertyName As String)
            If _lPreventAutoChanges = False Then
                UpdateRestrictions(PropertyName)
                ' The setters defined in this class pass names that either hit the first, empty
                ' case or match nothing, so for them only the restriction update and the
                ' notification happen; none of them raises the two recalculating names.
                Select Case PropertyName.ToLowerInvariant
                    Case "installationmethod", "singlecoreflatmethod_g", "airsinglecorecablearrangment"
                    Case "cablepoles"
                        ' A pole change alters which tables apply, so the cable is recalculated
                        ' straight away. The DirectCast requires _Cable to be an Elements.Cable;
                        ' any other object raises an InvalidCastException, and a Nothing _Cable
                        ' fails on the call.
                        DirectCast(_Cable, Elements.Cable).CalculateCable(True, False)
                    Case "libcable"
                        ' A change of library cable only forces a recalculation when the owning
                        ' cable's ManuallyFlag is True; otherwise it travels on through the
                        ' notification alone.
                        If DirectCast(_Cable, Elements.Cable).ManuallyFlag = True Then DirectCast(_Cable, Elements.Cable).CalculateCable(True, False)
                End Select
            End If
            ' Sits outside the flag check, so notifications also fire during copying and
            ' conversion.
            OnPropertyChange(PropertyName)
        End Sub

        ''' <summary>
        ''' Returns at once while the suppression flag is set, which is why the constructor clears
        ''' the flag before calling it; otherwise the base rules are applied.
        ''' </summary>
        Protected Overrides Sub UpdateRestrictions(PropertyName As String)
            If _lPreventAutoChanges Then Exit Sub
            MyBase.UpdateRestrictions(PropertyName)
            _lPreventAutoChanges = True

            _lPreventAutoChanges = False
        End Sub

        ''' <summary>
        ''' Combines the buried pictures used by GetImageForInstallationMethod_D with column
        ''' pictures for air, all named after Imax table columns. Air single-core picks B.2 columns
        ''' 6 to 8 by formation, and air three-core uses B.6 column 4. For copper XLPE cables these
        ''' match the columns TableNameUsedToGetImax names, so the picture shows the column the
        ''' current lookup uses.
        ''' </summary>
        Public ReadOnly Property InstallationMethodImage As System.Drawing.Image
            Get
                Dim filename As String = ""

                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        If CablePoles = 1 Then
                            If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                'Item Refence D
                                filename = "iec60502_2_table_b2_col_2.png"
                            Else
                                'For flat formation d must be > 3F for more than one cable and >7F for just one cable
                                'Item Refence D
                                filename = "iec60502_2_table_b2_col_3.png"
                            End If
                        Else
                            'Arcorging to correlation between old HD384 Table and IEC60502 it is the same table (5F)
                            'Item Refence D
                            filename = "iec60502_2_table_b6_col_2.png"
                        End If
                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        If CablePoles = 1 Then
                            If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                'Item Refence D
                                filename = "iec60502_2_table_b2_col_4.png"
                            Else
                                '3D for formation s<2D
                                '3A for s =0.25D
                                '3B for s=0.5D
                                '3C for side by side touching
                                'Item Refence D
                                filename = "iec60502_2_table_b2_col_5.png"
                            End If
                        Else
                            'Arcorging to correlation between old HD384 Table and IEC60502 it is the same table (5H)
                            'Item Refence D
                            filename = "iec60502_2_table_b6_col_3.png"
                        End If
                    ' Unlike the table-name code there is no catch-all formation here: a formation
                    ' outside the three listed leaves the file name empty.
                    Case IEC60502_2_InstallationMethod.InAir
                        If CablePoles = 1 Then
                            Select Case AirSingleCoreCableFormation
                                Case IEC60502_2_AirSingleCoreCable.Trefoil
                                    'Item Refence E
                                    filename = "iec60502_2_table_b2_col_6.png"
                                Case IEC60502_2_AirSingleCoreCable.FlatTouching
                                    'Item Refence E
                                    filename = "iec60502_2_table_b2_col_7.png"
                                Case IEC60502_2_AirSingleCoreCable.FlatSpaced
                                    'Item Refence E
                                    filename = "iec60502_2_table_b2_col_8.png"
                            End Select
                        Else
                            'Item Refence E
                            filename = "iec60502_2_table_b6_col_4.png"
                        End If
                End Select

                Return Imaging.Utils.GetImage(String.Format("electrical\{0}", filename))
            End Get
        End Property

        ''' <summary>
        ''' Routes on InstallationMethod itself: InAir gets the item-E tray picture and every other
        ''' method the item-D buried picture.
        ''' </summary>
        Public ReadOnly Property InstallationMethodItemNoImage As System.Drawing.Image
            Get
                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InAir
                        Return GetImageForInstallationMethod_E
                    Case Else
                        Return GetImageForInstallationMethod_D
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Returns the soil thermal resistivity factor for the given conductor size, choosing among
        ''' Tables B.14 to B.17 by method and poles.
        ''' </summary>
        Private Function Findk3FromIEC60502_2(mm2 As Integer) As Double
            Select Case InstallationMethod
                Case IEC60502_2_InstallationMethod.InToGroundDirectly
                    If CablePoles = 1 Then
                        Return Table_B_14_CorrectionFactorForSoilThermalResistivitySingleCoreDirectBuried(mm2)
                    Else
                        Return Table_B_16_CorrectionFactorForSoilThermalResistivityThreeCoreDirectBuried(mm2)
                    End If
                Case IEC60502_2_InstallationMethod.InToGroundInDucts
                    If CablePoles = 1 Then
                        Return Table_B_15_CorrectionFactorForSoilThermalResistivitySingleCoreInBuriedDucts(mm2)
                    Else
                        Return Table_B_17_CorrectionFactorForSoilThermalResistivityThreeCoreInBuriedDucts(mm2)
                    End If
            End Select
            ' Reached for InAir, or for a method that matches no case; air installation has no
            ' resistivity factor, so 1 leaves the rating unchanged.
            Return 1
        End Function

        ''' <summary>
        ''' Identifies this grouping as the IEC 60502-2 variant to callers that work through
        ''' GroupingBase.
        ''' </summary>
        Public Overrides ReadOnly Property Standard As ElectricalStandard
            Get
                Return ElectricalStandard.IEC60502_2
            End Get
        End Property

        ''' <summary>
        ''' Same choice as InstallationMethodItemNoImage, reached through GetGroupingType instead of
        ''' the method value.
        ''' </summary>
        Public Overrides ReadOnly Property InstallationTypeImage As System.Drawing.Image
            Get
                If GetGroupingType() = GroupingTypes.Ground Then
                    Return GetImageForInstallationMethod_D
                Else
                    Return GetImageForInstallationMethod_E
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gives the localized short name of the method; InAir is labelled with the OnCableTrays
        ''' text. Assigning to the property name sets the return value, so the "!!!" marker is
        ''' returned when the method matches none of the three cases.
        ''' </summary>
        Public Overrides ReadOnly Property ReferenceMethod As String
            Get
                ReferenceMethod = "!!!"

                Select Case Me.InstallationMethod
                    Case IEC60502_2_InstallationMethod.InAir
                        ReferenceMethod = GetString("OnCableTrays")
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        ReferenceMethod = GetString("InToGroundDirectly")
                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        ReferenceMethod = GetString("InToGroundInDucts")
                End Select

            End Get
        End Property

        ''' <summary>Gets the Tables used to find the Correction Factor Because of the Ambient Temperature</summary>
        Public Overrides ReadOnly Property TableFactorH As String
            Get
                ' Names the grouping table that fH reads, so the two must be changed together.
                ' Example: three-core cables in buried ducts give "B.20", which becomes "Table
                ' B.20"; an unmatched method gives "Table !!!".
                TableFactorH = "!!!"

                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InAir
                        TableFactorH = If(CablePoles = 1, "B.23", "B.22")
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        TableFactorH = If(CablePoles = 1, "B.19", "B.18")
                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        TableFactorH = If(CablePoles = 1, "B.21", "B.20")
                End Select
                TableFactorH = String.Format("Table {0}", TableFactorH)
            End Get
        End Property

        ''' <summary>Gets the Tables used to find the Correction Factor Because of the cable layed in Soil Grouping</summary>
        Public Overrides ReadOnly Property TableFactorG As String
            Get
                ' Names the resistivity table fG draws from. Only buried methods set a name; for
                ' InAir the result is "Table !!!" while fG itself returns 1.
                TableFactorG = "!!!"

                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        TableFactorG = If(CablePoles = 1, "B.14", "B.16")
                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        TableFactorG = If(CablePoles = 1, "B.15", "B.17")
                End Select

                TableFactorG = String.Format("Table {0}", TableFactorG)
            End Get
        End Property

        ''' <summary>Gets the Tables used to find the Correction Factor Because of the depth Soil Laying </summary>
        Public Overrides ReadOnly Property TableFactorD As String
            Get
                ' Names the depth table fd uses: B.12 for direct burial and B.13 for ducts; for
                ' InAir the result is "Table !!!" and fd returns 1.
                TableFactorD = "!!!"

                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        TableFactorD = "B.12"
                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        TableFactorD = "B.13"
                End Select

                TableFactorD = String.Format("Table {0}", TableFactorD)
            End Get
        End Property

        ''' <summary>Gets the Tables used to find the Correction Factor Because of the Ground Temperature</summary>
        Public Overrides ReadOnly Property TableFactorThita As String
            Get
                ' Mirrors fTheta: buried methods name the ground temperature table and every other
                ' method the air temperature table.
                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly, IEC60502_2_InstallationMethod.InToGroundInDucts
                        Return "Table B.11"
                    Case Else
                        Return "Table B.10"
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Temperature correction factor: buried methods read Table B.11 through
        ''' SoilTemperatureIndex, all other methods read Table B.10 through AirTemperatureIndex.
        ''' </summary>
        Public Overrides ReadOnly Property fTheta As Double
            Get
                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly, IEC60502_2_InstallationMethod.InToGroundInDucts
                        Return Table_B_11_CorrectionFactorForGroundTemperature()
                    Case Else
                        Return Table_B_10_CorrectionFactorForAirTemperature()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Grouping correction factor picked by method and poles from Tables B.18 to B.23, the same
        ''' choice TableFactorH names. res starts at 1 so an unmatched method applies no reduction.
        ''' </summary>
        Public Overrides ReadOnly Property fH As Double
            Get
                Dim res As Double = 1

                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        If CablePoles = 1 Then
                            'Table 19 Correction factors for groups of single-core cables laid directly in the ground
                            res = Table_B_19_CorrectionFactorForGroupsOfSingleCoreCablesDirectInTheGround()
                        Else
                            'Table 18 Correction factors for groups of three-core cables laid directly in the ground
                            res = Table_B_18_CorrectionFactorForGroupsOfThreeCoreCablesDirectInTheGround()
                        End If

                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        If CablePoles = 1 Then
                            'Table 21 Correction factors for groups of single-core cables laid in buried ducts
                            res = Table_B_21_CorrectionFactorForGroupsOfSingleCoreCablesInDuctsInTheGround()
                        Else
                            'Table 20 Correction factors for groups of three-core cables laid in buried ducts
                            res = Table_B_20_CorrectionFactorForGroupsOfThreeCoreCablesInDuctsInTheGround()
                        End If

                    Case IEC60502_2_InstallationMethod.InAir
                        If CablePoles = 1 Then
                            'Table 23 Correction factors for groups of single-core cables in air
                            res = Table_B_23_CorrectionFactorForGroupsOfSingleCoreCablesInAir()
                        Else
                            'Table 22 Correction factors for groups of three-core cables in air
                            res = Table_B_22_CorrectionFactorForGroupsOfThreeCoreCablesInAir()
                        End If
                End Select

                Return res
            End Get
        End Property

        ''' <summary>
        ''' Soil resistivity factor. It is worked out for a fixed 50 mm² conductor rather than the
        ''' cable's real size, so single-core direct burial, for example, always reads the 50 mm²
        ''' row of Table B.14. Air installation keeps 1.
        ''' </summary>
        Public Overrides ReadOnly Property fG As Double
            Get
                Dim res As Double = 1
                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly, IEC60502_2_InstallationMethod.InToGroundInDucts
                        'For Now we return the value of  Cross Sectional Area of Conductor = 50 mm2
                        res = Findk3FromIEC60502_2(50)
                End Select
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Depth of laying factor, also for a fixed 50 mm². Because 50 is not above the 185 mm²
        ''' threshold, single-core cables always take the first entry of the depth row and
        ''' three-core cables the third; air keeps 1.
        ''' </summary>
        Public Overrides ReadOnly Property fd As Double
            Get
                Dim res As Double = 1
                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                        res = Table_B_12_CorrectionFactorForDepthsOfLayingDForDirectBuriedCables(50)
                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                        res = Table_B_13_CorrectionFactorForDepthsOfLayingDForCablesInDucts(50)
                End Select
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Reports the temperature that matches the factor table in use: soil temperature for
        ''' buried methods, air temperature otherwise.
        ''' </summary>
        Public Overrides ReadOnly Property AmbientTemperature As Integer
            Get
                If GetGroupingType() = GroupingTypes.Ground Then
                    Return SoilTemperatureInCelcius
                Else
                    Return AirTemperatureInCelcius
                End If
            End Get
        End Property

        ''' <summary>
        ''' Builds the readable summary as a new list on every read: item label, temperature, then
        ''' detail slots whose meaning depends on buried or air installation. Each slot is added
        ''' only when non-empty and always in the same order, so the number of lines varies with the
        ''' settings but their sequence does not.
        ''' </summary>
        Public Overrides ReadOnly Property Description() As ExtendedList(Of String)
            Get
                Description = New ExtendedList(Of String)
                Dim ItemNo As String = InstallationMethodItemNoName
                ' The label defaults to air temperature and is swapped for the ground temperature
                ' label for buried methods; the number comes from AmbientTemperature in both
                ' cases, which already switches between soil and air.
                Dim AmbientTemperatureText As String = String.Format("{0} = {1}°C", GetString("AirTemperature"), AmbientTemperature)
                Dim SoilGroundInfo1 As String = ""
                Dim SoilGroundInfo2 As String = ""
                Dim SoilGroundInfo3 As String = ""
                Dim SoilGroundInfo4 As String = ""
                Dim SoilGroundInfo5 As String = ""

                Select Case InstallationMethod
                    Case IEC60502_2_InstallationMethod.InToGroundDirectly, IEC60502_2_InstallationMethod.InToGroundInDucts
                        AmbientTemperatureText = String.Format("{0} = {1}°C", GetString("GroundTemperature"), AmbientTemperature)
                        ' Resistivity and depth are printed with one decimal in the current
                        ' culture's number format, so the decimal separator follows the user's
                        ' culture.
                        SoilGroundInfo1 = String.Format("{0} = {1:N1} K*m/W", GetString("SoilThermalResistivity"), SoilThermalResistivityValue)
                        SoilGroundInfo2 = String.Format("{0} = {1:N1} m", GetString("DepthOfLaying"), DepthOfLayingValue)
                        SoilGroundInfo3 = String.Format("{0} = {1}", GetString("NumberOfCircuits"), NumberOfCircuits)
                        ' Ducts and direct burial share the five spacing values but word them
                        ' differently, as spacing between duct centres or between cable centres. A
                        ' spacing value outside the five cases leaves this line empty.
                        If InstallationMethod = IEC60502_2_InstallationMethod.InToGroundInDucts Then
                            Select Case SoilSpacingBetween
                                Case IEC60502_2_GroundSpacingBetween.Touching
                                    SoilGroundInfo5 = GetString("DuctsTouching")
                                Case IEC60502_2_GroundSpacingBetween.Spacing200mm
                                    SoilGroundInfo5 = String.Format("{0} = 200 mm", GetString("SpacingBetweenDuctCenters"))
                                Case IEC60502_2_GroundSpacingBetween.Spacing400mm
                                    SoilGroundInfo5 = String.Format("{0} = 400 mm", GetString("SpacingBetweenDuctCenters"))
                                Case IEC60502_2_GroundSpacingBetween.Spacing600mm
                                    SoilGroundInfo5 = String.Format("{0} = 600 mm", GetString("SpacingBetweenDuctCenters"))
                                Case IEC60502_2_GroundSpacingBetween.Spacing800mm
                                    SoilGroundInfo5 = String.Format("{0} = 800 mm", GetString("SpacingBetweenDuctCenters"))
                            End Select
                        Else
                            Select Case SoilSpacingBetween
                                Case IEC60502_2_GroundSpacingBetween.Touching
                                    SoilGroundInfo5 = GetString("CablesTouching")
                                Case IEC60502_2_GroundSpacingBetween.Spacing200mm
                                    SoilGroundInfo5 = String.Format("{0} = 200 mm", GetString("SpacingBetweenCableCenters"))
                                Case IEC60502_2_GroundSpacingBetween.Spacing400mm
                                    SoilGroundInfo5 = String.Format("{0} = 400 mm", GetString("SpacingBetweenCableCenters"))
                                Case IEC60502_2_GroundSpacingBetween.Spacing600mm
                                    SoilGroundInfo5 = String.Format("{0} = 600 mm", GetString("SpacingBetweenCableCenters"))
                                Case IEC60502_2_GroundSpacingBetween.Spacing800mm
                                    SoilGroundInfo5 = String.Format("{0} = 800 mm", GetString("SpacingBetweenCableCenters"))
                            End Select
                        End If
                    ' For air the circuit count is shown as cables per tray, which is how Tables
                    ' B.22 and B.23 use NumberOfCircuits for their columns.
                    Case IEC60502_2_InstallationMethod.InAir
                        SoilGroundInfo1 = String.Format("{0} = {1}", GetString("NumberOfCableTrays"), NumberOfCableTrays)
                        SoilGroundInfo2 = String.Format("{0} = {1}", GetString("NumberOfCablesPerTray"), NumberOfCircuits)
                        ' Ladder supports reuse the horizontal tray text, so the description does
                        ' not tell ladders and horizontal perforated trays apart.
                        Select Case CableTraysSystem
                            Case IEC60502_2_CableTraySystems.PerforatedTraysHorizontal
                                SoilGroundInfo3 = GetString("TraysRunningHorizontal")
                            Case IEC60502_2_CableTraySystems.PerforatedTraysVertical
                                SoilGroundInfo3 = GetString("TraysRunningVertical")
                            Case IEC60502_2_CableTraySystems.LadderSupportsHorizontal
                                SoilGroundInfo3 = GetString("TraysRunningHorizontal")
                        End Select
                        ' Only FlatTouching and Trefoil produce a formation line; FlatSpaced
                        ' produces none. The pole count is not checked here, so three-core cables
                        ' can also get a formation line.
                        Select Case AirSingleCoreCableFormation
                            Case IEC60502_2_AirSingleCoreCable.FlatTouching
                                SoilGroundInfo5 = GetString("SingleCoreCablesInLineFormation")
                            Case IEC60502_2_AirSingleCoreCable.Trefoil
                                SoilGroundInfo5 = GetString("SingleCoreCablesInTrefoilFormation")
                        End Select
                End Select

                If ItemNo <> "" Then Description.Add(ItemNo)
                If AmbientTemperatureText <> "" Then Description.Add(AmbientTemperatureText)
                If SoilGroundInfo1 <> "" Then Description.Add(SoilGroundInfo1)
                If SoilGroundInfo2 <> "" Then Description.Add(SoilGroundInfo2)
                If SoilGroundInfo3 <> "" Then Description.Add(SoilGroundInfo3)
                If SoilGroundInfo4 <> "" Then Description.Add(SoilGroundInfo4)
                If SoilGroundInfo5 <> "" Then Description.Add(SoilGroundInfo5)
            End Get
        End Property

        ''' <summary>
        ''' Display settings for the three correction factors: each holds a default of 1.0, a short
        ''' label (k1, k2, k3) and the N2 number format.
        ''' </summary>
        Private _fThetaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k1", "N2")

        Private _fHSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k2", "N2")

        Private _fGSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "k3", "N2")


        ''' <summary>
        ''' Converts the stored resistivity index into K·m/W for Description; any index outside the
        ''' seven named values reads as 3.0.
        ''' </summary>
        Public ReadOnly Property SoilThermalResistivityValue As Double
            Get
                Select Case _SoilThermalResistivity.Value
                    Case IEC60502_2_SoilThermalResistivityIndex.Value0_7
                        Return 0.7
                    Case IEC60502_2_SoilThermalResistivityIndex.Value0_8
                        Return 0.8
                    Case IEC60502_2_SoilThermalResistivityIndex.Value0_9
                        Return 0.9
                    Case IEC60502_2_SoilThermalResistivityIndex.Value1_0
                        Return 1.0
                    Case IEC60502_2_SoilThermalResistivityIndex.Value1_5
                        Return 1.5
                    Case IEC60502_2_SoilThermalResistivityIndex.Value2_0
                        Return 2.0
                    Case IEC60502_2_SoilThermalResistivityIndex.Value2_5
                        Return 2.5
                    Case Else
                        Return 3.0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Switches on the same depth values as Tables B.12 and B.13. The field default 3 reads as
        ''' 0.8 m, and any value not listed reads as 3.0 m.
        ''' </summary>
        Public ReadOnly Property DepthOfLayingValue As Double
            Get
                ' Description prints this with one decimal, so 1.25 m and 1.75 m are shown with a
                ' single digit after the point.
                Select Case _DepthOfLaying.Value
                    Case IEC60502_2_DepthOfLaying.Value0_5
                        Return 0.5
                    Case IEC60502_2_DepthOfLaying.Value0_6
                        Return 0.6
                    Case IEC60502_2_DepthOfLaying.Value0_8
                        Return 0.8
                    Case IEC60502_2_DepthOfLaying.Value1_0
                        Return 1.0
                    Case IEC60502_2_DepthOfLaying.Value1_25
                        Return 1.25
                    Case IEC60502_2_DepthOfLaying.Value1_5
                        Return 1.5
                    Case IEC60502_2_DepthOfLaying.Value1_75
                        Return 1.75
                    Case IEC60502_2_DepthOfLaying.Value2_0
                        Return 2.0
                    Case IEC60502_2_DepthOfLaying.Value2_5
                        Return 2.5
                    Case Else
                        Return 3.0
                End Select
            End Get
        End Property

        ''' <summary>Gets the Name of the Table according to the IEC60502-2 2014. This is a function of Cable Type and Grouping Parameters</summary>
        Public Overrides ReadOnly Property TableNameUsedToGetImax As String
            Get
                ' Builds the "Table B.n col. m" reference that GetTablesK1ColumnID parses. The
                ' nesting is conductor (copper or otherwise), insulation (XLPE or otherwise),
                ' poles, method, then formation; every branch, the Case Else ones included,
                ' assigns TableRef, so the initial marker never reaches the result. Example:
                ' aluminium, XLPE, three-core in ducts gives "Table B.7 col. 3".
                Dim TableRef As String = "!!!"

                ' Any conductor other than Copper takes the Else branch and uses tables B.3, B.5,
                ' B.7 and B.9.
                If CableType.Conductor = CableConductor.Copper Then
                    Select Case Insulation
                        Case CableInsulation.XLPE
                            ' Single-core names point at columns 2 to 8 of an 8-row table and
                            ' three-core names at columns 2 to 4 of a 7-row table; the column
                            ' number minus one is the row index in the array
                            ' GetTableWithCablesImax returns.
                            If CablePoles = 1 Then
                                'Single Core Cable
                                Select Case InstallationMethod
                                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                                        If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                            'Item Refence ./E
                                            TableRef = "B.2 col. 2"
                                            'Table B.2
                                        Else
                                            'Item Refence ./4
                                            TableRef = "B.2 col. 3"
                                            'Table B.2
                                        End If

                                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                                        'Single Core Cable
                                        If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                            'Item Refence ./I
                                            TableRef = "B.2 col. 4"
                                            'Table B.2
                                        Else
                                            'Item Refence ./5
                                            TableRef = "B.2 col. 5"
                                            'Table B.2
                                        End If
                                    ' Anything not buried counts as air here. Trefoil gives column
                                    ' 6, FlatTouching column 7, and any other formation,
                                    ' FlatSpaced included, column 8.
                                    Case Else

                                        Select Case AirSingleCoreCableFormation
                                            Case IEC60502_2_AirSingleCoreCable.Trefoil
                                                'Item Refence ./J
                                                TableRef = "B.2 col. 6"
                                            Case IEC60502_2_AirSingleCoreCable.FlatTouching

                                                'Item Refence ./6
                                                TableRef = "B.2 col. 7"
                                                'Table B.2
                                            Case Else
                                                'Item Refence ./7
                                                TableRef = "B.2 col. 8"
                                                'Table B.2
                                        End Select
                                End Select
                            Else
                                'Туре Б(Table B.6): Three-core cable.
                                Select Case InstallationMethod
                                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                                        'Item Refence ./H
                                        TableRef = "B.6 col. 2"
                                        'Table B.6
                                    Case IEC60502_2_InstallationMethod.InToGroundInDucts

                                        'Item Refence ./N
                                        TableRef = "B.6 col. 3"
                                        'Table B.6
                                    Case Else
                                        'Item Refence ./11
                                        TableRef = "B.6 col. 4"
                                        'Table B.6
                                End Select
                            End If
                        ' Any insulation other than XLPE is handled in this branch, using tables
                        ' B.4 and B.8.
                        Case Else
                            If CablePoles = 1 Then
                                'Single Core Cable
                                Select Case InstallationMethod
                                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                                        'Item Refence ./E
                                        If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                            TableRef = "B.4 col. 2"
                                            'Table B.4
                                        Else
                                            'Item Refence ./4
                                            TableRef = "B.4 col. 3"
                                            'Table B.4
                                        End If

                                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                                        'Item Refence ./I

                                        'Single Core Cable
                                        If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                            'Item Refence ./I
                                            TableRef = "B.4 col. 4"
                                            'Table B.4
                                        Else
                                            'Item Refence ./5
                                            TableRef = "B.4 col. 5"
                                            'Table B.4
                                        End If
                                    Case Else

                                        Select Case AirSingleCoreCableFormation
                                            Case IEC60502_2_AirSingleCoreCable.Trefoil
                                                'Item Refence ./J
                                                TableRef = "B.4 col. 6"
                                                'Table B.4
                                            Case IEC60502_2_AirSingleCoreCable.FlatTouching

                                                'Item Refence ./6
                                                TableRef = "B.4 col. 7"
                                                'Table B.4
                                            Case Else
                                                'Item Refence ./7
                                                TableRef = "B.4 col. 8"
                                                'Table B.4
                                        End Select
                                End Select
                            Else
                                'Туре Б(Table B.8): Three-core cable.
                                Select Case InstallationMethod
                                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                                        'Item Refence ./H
                                        TableRef = "B.8 col. 2"
                                        'Table B.8
                                    Case IEC60502_2_InstallationMethod.InToGroundInDucts

                                        'Item Refence ./N
                                        TableRef = "B.8 col. 3"
                                        'Table B.8
                                    Case Else
                                        'Item Refence ./11
                                        TableRef = "B.8 col. 4"
                                        'Table B.8
                                End Select
                            End If

                    End Select
                Else
                    ' Aluminium branch, with the same structure as the copper one: B.3 and B.7 for
                    ' XLPE, B.5 and B.9 otherwise.
                    Select Case Insulation
                        Case CableInsulation.XLPE
                            If CablePoles = 1 Then
                                'Single Core Cable
                                Select Case InstallationMethod
                                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                                        If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                            'Item Refence ./E
                                            TableRef = "B.3 col. 2"
                                            'Table B.3
                                        Else
                                            'Item Refence ./4
                                            TableRef = "B.3 col. 3"
                                            'Table B.3
                                        End If

                                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                                        'Item Refence ./I

                                        'Single Core Cable
                                        If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                            'Item Refence ./I
                                            TableRef = "B.3 col. 4"
                                            'Table B.3
                                        Else
                                            'Item Refence ./5
                                            TableRef = "B.3 col. 5"
                                            'Table B.3
                                        End If
                                    Case Else

                                        Select Case AirSingleCoreCableFormation
                                            Case IEC60502_2_AirSingleCoreCable.Trefoil
                                                'Item Refence ./J
                                                TableRef = "B.3 col. 6"
                                                'Table B.3
                                            Case IEC60502_2_AirSingleCoreCable.FlatTouching
                                                'Item Refence ./6
                                                TableRef = "B.3 col. 7"
                                                'Table B.3
                                            Case Else
                                                'Item Refence ./7
                                                TableRef = "B.3 col. 8"
                                                'Table B.3
                                        End Select
                                End Select
                            Else
                                'Туре Б(Table B.7): Three-core cable.
                                Select Case InstallationMethod
                                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                                        'Item Refence ./H
                                        TableRef = "B.7 col. 2"
                                        'Table B.7
                                    Case IEC60502_2_InstallationMethod.InToGroundInDucts

                                        'Item Refence ./N
                                        TableRef = "B.7 col. 3"
                                        'Table B.7
                                    Case Else
                                        'Item Refence ./11
                                        TableRef = "B.7 col. 4"
                                        'Table B.7
                                End Select
                            End If
                        Case Else
                            If CablePoles = 1 Then
                                'Single Core Cable
                                Select Case InstallationMethod
                                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                                        'Item Refence ./E
                                        If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                            TableRef = "B.5 col. 2"
                                            'Table B.5
                                        Else
                                            'Item Refence ./4
                                            TableRef = "B.5 col. 3"
                                            'Table B.5
                                        End If

                                    Case IEC60502_2_InstallationMethod.InToGroundInDucts
                                        'Item Refence ./I

                                        'Single Core Cable
                                        If SoilSingleCoreCableFormation = IEC60502_2_GroundSingleCoreCable.Trefoil Then
                                            'Item Refence ./I
                                            TableRef = "B.5 col. 4"
                                            'Table B.5
                                        Else
                                            'Item Refence ./5
                                            TableRef = "B.5 col. 5"
                                            'Table B.5
                                        End If
                                    Case Else

                                        Select Case AirSingleCoreCableFormation
                                            Case IEC60502_2_AirSingleCoreCable.Trefoil
                                                'Item Refence ./J
                                                TableRef = "B.5 col. 6"
                                                'Table B.5
                                            Case IEC60502_2_AirSingleCoreCable.FlatTouching

                                                'Item Refence ./6
                                                TableRef = "B.5 col. 7"
                                                'Table B.5
                                            Case Else
                                                'Item Refence ./7
                                                TableRef = "B.5 col. 8"
                                                'Table B.5
                                        End Select
                                End Select
                            Else
                                'Туре Б(Table B.9): Three-core cable.
                                Select Case InstallationMethod
                                    Case IEC60502_2_InstallationMethod.InToGroundDirectly
                                        'Item Refence ./H
                                        TableRef = "B.9 col. 2"
                                        'Table B.9
                                    Case IEC60502_2_InstallationMethod.InToGroundInDucts

                                        'Item Refence ./N
                                        TableRef = "B.9 col. 3"
                                        'Table B.9
                                    Case Else
                                        'Item Refence ./11
                                        TableRef = "B.9 col. 4"
                                        'Table B.9
                                End Select
                            End If

                    End Select
                End If

                ' The "Table " prefix is always added, giving strings such as "Table B.2 col. 6".
                Return "Table " & TableRef
            End Get
        End Property

#Region " Tables and Table acccesors "

        ''' <summary>
        ''' Returns the cached Imax array for the same conductor, insulation and pole choice as
        ''' TableNameUsedToGetImax, so the row picked by GetTablesK1ColumnID belongs to this array.
        ''' Row 0 holds the twelve conductor sizes from 16 to 400 mm²; every other row holds one
        ''' Imax value per size, in the same column order.
        ''' </summary>
        Public Overrides Function GetTableWithCablesImax() As Double(,)
            Select Case CableType.Conductor
                Case CableConductor.Copper
                    Select Case Insulation
                        Case CableInsulation.XLPE
                            If CablePoles = 1 Then
                                Return GetTable_B_02_XLPE_Copper_Single_core
                            Else
                                Return GetTable_B_06_XLPE_Copper_Three_core
                            End If
                        ' Every non-XLPE insulation falls through here, matching the Else branch
                        ' of the table name.
                        Case Else ''CableInsulation.EPR

                            If CablePoles = 1 Then
                                Return GetTable_B_04_EPR_Copper_Single_core
                            Else
                                Return GetTable_B_08_EPR_Copper_Three_core
                            End If
                    End Select

                Case Else '' Aluminium 

                    Select Case Insulation
                        Case CableInsulation.XLPE
                            If CablePoles = 1 Then
                                Return GetTable_B_03_XLPE_Aluminium_Single_core
                            Else
                                Return GetTable_B_07_XLPE_Aluminium_Three_core
                            End If

                        Case Else '' CableInsulation.EPR
                            If CablePoles = 1 Then
                                Return GetTable_B_05_EPR_Aluminium_Single_core
                            Else
                                Return GetTable_B_09_EPR_Aluminium_Three_core
                            End If
                    End Select

            End Select
        End Function

        ''' <summary>
        ''' Pulls the column number out of the table name and turns it into a row index. Tracing
        ''' "Table B.7 col. 3": the index of "col." plus 4 lands on the space before the digit,
        ''' CInt(" 3") gives 3, and 3 - 1 = 2 picks row 2. A name without "col." would leave the
        ''' function's default 0, which is the size row.
        ''' </summary>
        Public Overrides Function GetTablesK1ColumnID() As Integer
            Dim TableRef As String = TableNameUsedToGetImax

            If TableRef.Contains("col.") Then
                Dim i As Integer = TableRef.IndexOf("col.") + 4
                GetTablesK1ColumnID = CInt(TableRef.Substring(i)) - 1
            End If

        End Function

        ''' <summary>
        ''' Builds Table B.2 on first access and keeps it in a shared field. The array itself is
        ''' returned, not a copy, so anything written through the result changes it for every later
        ''' caller.
        ''' </summary>
        Public Shared ReadOnly Property GetTable_B_02_XLPE_Copper_Single_core As Double(,)
            Get
                If Table_B_02_XLPE_Copper_Single_core Is Nothing Then
                    ' The bounds (7, 11) are upper bounds, giving 8 rows by 12 columns: row 0
                    ' holds the conductor sizes and rows 1 to 7 the Imax values for "col. 2" to
                    ' "col. 8".
                    Dim TableDoubles(7, 11) As Double

                    'Πίνακας Λ .02: Καλώδια XLPE χαλκού μονοπολικά

                    TableDoubles(0, 0) = 16
                    TableDoubles(0, 1) = 25
                    TableDoubles(0, 2) = 35
                    TableDoubles(0, 3) = 50
                    TableDoubles(0, 4) = 70
                    TableDoubles(0, 5) = 95
                    TableDoubles(0, 6) = 120
                    TableDoubles(0, 7) = 150
                    TableDoubles(0, 8) = 185
                    TableDoubles(0, 9) = 240
                    TableDoubles(0, 10) = 300
                    TableDoubles(0, 11) = 400

                    ' Row 1 is "col. 2", the single-core trefoil direct-burial column; each
                    ' following row is the next column, up to row 7 for col. 8.
                    TableDoubles(1, 0) = 109
                    TableDoubles(1, 1) = 140
                    TableDoubles(1, 2) = 166
                    TableDoubles(1, 3) = 196
                    TableDoubles(1, 4) = 239
                    TableDoubles(1, 5) = 285
                    TableDoubles(1, 6) = 323
                    TableDoubles(1, 7) = 361
                    TableDoubles(1, 8) = 406
                    TableDoubles(1, 9) = 469
                    TableDoubles(1, 10) = 526
                    TableDoubles(1, 11) = 590

                    TableDoubles(2, 0) = 113
                    TableDoubles(2, 1) = 144
                    TableDoubles(2, 2) = 172
                    TableDoubles(2, 3) = 203
                    TableDoubles(2, 4) = 246
                    TableDoubles(2, 5) = 293
                    TableDoubles(2, 6) = 332
                    TableDoubles(2, 7) = 366
                    TableDoubles(2, 8) = 410
                    TableDoubles(2, 9) = 470
                    TableDoubles(2, 10) = 524
                    TableDoubles(2, 11) = 572

                    TableDoubles(3, 0) = 103
                    TableDoubles(3, 1) = 132
                    TableDoubles(3, 2) = 157
                    TableDoubles(3, 3) = 186
                    TableDoubles(3, 4) = 227
                    TableDoubles(3, 5) = 271
                    TableDoubles(3, 6) = 308
                    TableDoubles(3, 7) = 343
                    TableDoubles(3, 8) = 387
                    TableDoubles(3, 9) = 447
                    TableDoubles(3, 10) = 504
                    TableDoubles(3, 11) = 567

                    TableDoubles(4, 0) = 104
                    TableDoubles(4, 1) = 133
                    TableDoubles(4, 2) = 159
                    TableDoubles(4, 3) = 188
                    TableDoubles(4, 4) = 229
                    TableDoubles(4, 5) = 274
                    TableDoubles(4, 6) = 311
                    TableDoubles(4, 7) = 347
                    TableDoubles(4, 8) = 391
                    TableDoubles(4, 9) = 453
                    TableDoubles(4, 10) = 510
                    TableDoubles(4, 11) = 571

                    TableDoubles(5, 0) = 125
                    TableDoubles(5, 1) = 163
                    TableDoubles(5, 2) = 198
                    TableDoubles(5, 3) = 238
                    TableDoubles(5, 4) = 296
                    TableDoubles(5, 5) = 361
                    TableDoubles(5, 6) = 417
                    TableDoubles(5, 7) = 473
                    TableDoubles(5, 8) = 543
                    TableDoubles(5, 9) = 641
                    TableDoubles(5, 10) = 735
                    TableDoubles(5, 11) = 845

                    TableDoubles(6, 0) = 128
                    TableDoubles(6, 1) = 167
                    TableDoubles(6, 2) = 203
                    TableDoubles(6, 3) = 243
                    TableDoubles(6, 4) = 303
                    TableDoubles(6, 5) = 369
                    TableDoubles(6, 6) = 426
                    TableDoubles(6, 7) = 481
                    TableDoubles(6, 8) = 550
                    TableDoubles(6, 9) = 647
                    TableDoubles(6, 10) = 739
                    TableDoubles(6, 11) = 837

                    TableDoubles(7, 0) = 150
                    TableDoubles(7, 1) = 196
                    TableDoubles(7, 2) = 238
                    TableDoubles(7, 3) = 286
                    TableDoubles(7, 4) = 356
                    TableDoubles(7, 5) = 434
                    TableDoubles(7, 6) = 500
                    TableDoubles(7, 7) = 559
                    TableDoubles(7, 8) = 637
                    TableDoubles(7, 9) = 745
                    TableDoubles(7, 10) = 846
                    TableDoubles(7, 11) = 938

                    ' Stores the filled array so later reads skip the build.
                    Table_B_02_XLPE_Copper_Single_core = TableDoubles
                End If
                Return Table_B_02_XLPE_Copper_Single_core
            End Get
        End Property
        ''' <summary>
        ''' Nothing until the matching getter is first read.
        ''' </summary>
        Private Shared Table_B_02_XLPE_Copper_Single_core As Double(,) = Nothing

        ''' <summary>
        ''' Table B.3, aluminium XLPE single-core, built and cached like B.2 with the same
        ''' row-to-column mapping.
        ''' </summary>
        Public Shared ReadOnly Property GetTable_B_03_XLPE_Aluminium_Single_core As Double(,)
            Get
                If Table_B_03_XLPE_Aluminium_Single_core Is Nothing Then
                    Dim TableDoubles(7, 11) As Double
                    'Πίνακας Λ .03: Καλώδια XLPE αλουμινίου μονοπολικά


                    TableDoubles(0, 0) = 16
                    TableDoubles(0, 1) = 25
                    TableDoubles(0, 2) = 35
                    TableDoubles(0, 3) = 50
                    TableDoubles(0, 4) = 70
                    TableDoubles(0, 5) = 95
                    TableDoubles(0, 6) = 120
                    TableDoubles(0, 7) = 150
                    TableDoubles(0, 8) = 185
                    TableDoubles(0, 9) = 240
                    TableDoubles(0, 10) = 300
                    TableDoubles(0, 11) = 400

                    TableDoubles(1, 0) = 84
                    TableDoubles(1, 1) = 108
                    TableDoubles(1, 2) = 129
                    TableDoubles(1, 3) = 152
                    TableDoubles(1, 4) = 186
                    TableDoubles(1, 5) = 221
                    TableDoubles(1, 6) = 252
                    TableDoubles(1, 7) = 281
                    TableDoubles(1, 8) = 317
                    TableDoubles(1, 9) = 367
                    TableDoubles(1, 10) = 414
                    TableDoubles(1, 11) = 470

                    TableDoubles(2, 0) = 88
                    TableDoubles(2, 1) = 112
                    TableDoubles(2, 2) = 134
                    TableDoubles(2, 3) = 157
                    TableDoubles(2, 4) = 192
                    TableDoubles(2, 5) = 229
                    TableDoubles(2, 6) = 260
                    TableDoubles(2, 7) = 288
                    TableDoubles(2, 8) = 324
                    TableDoubles(2, 9) = 373
                    TableDoubles(2, 10) = 419
                    TableDoubles(2, 11) = 466

                    TableDoubles(3, 0) = 80
                    TableDoubles(3, 1) = 102
                    TableDoubles(3, 2) = 122
                    TableDoubles(3, 3) = 144
                    TableDoubles(3, 4) = 176
                    TableDoubles(3, 5) = 210
                    TableDoubles(3, 6) = 240
                    TableDoubles(3, 7) = 267
                    TableDoubles(3, 8) = 303
                    TableDoubles(3, 9) = 351
                    TableDoubles(3, 10) = 397
                    TableDoubles(3, 11) = 451

                    TableDoubles(4, 0) = 81
                    TableDoubles(4, 1) = 103
                    TableDoubles(4, 2) = 123
                    TableDoubles(4, 3) = 146
                    TableDoubles(4, 4) = 178
                    TableDoubles(4, 5) = 213
                    TableDoubles(4, 6) = 242
                    TableDoubles(4, 7) = 271
                    TableDoubles(4, 8) = 307
                    TableDoubles(4, 9) = 356
                    TableDoubles(4, 10) = 402
                    TableDoubles(4, 11) = 457

                    TableDoubles(5, 0) = 97
                    TableDoubles(5, 1) = 127
                    TableDoubles(5, 2) = 154
                    TableDoubles(5, 3) = 184
                    TableDoubles(5, 4) = 230
                    TableDoubles(5, 5) = 280
                    TableDoubles(5, 6) = 324
                    TableDoubles(5, 7) = 368
                    TableDoubles(5, 8) = 424
                    TableDoubles(5, 9) = 502
                    TableDoubles(5, 10) = 577
                    TableDoubles(5, 11) = 673

                    TableDoubles(6, 0) = 99
                    TableDoubles(6, 1) = 130
                    TableDoubles(6, 2) = 157
                    TableDoubles(6, 3) = 189
                    TableDoubles(6, 4) = 236
                    TableDoubles(6, 5) = 287
                    TableDoubles(6, 6) = 332
                    TableDoubles(6, 7) = 376
                    TableDoubles(6, 8) = 432
                    TableDoubles(6, 9) = 511
                    TableDoubles(6, 10) = 586
                    TableDoubles(6, 11) = 676

                    TableDoubles(7, 0) = 116
                    TableDoubles(7, 1) = 153
                    TableDoubles(7, 2) = 185
                    TableDoubles(7, 3) = 222
                    TableDoubles(7, 4) = 278
                    TableDoubles(7, 5) = 338
                    TableDoubles(7, 6) = 391
                    TableDoubles(7, 7) = 440
                    TableDoubles(7, 8) = 504
                    TableDoubles(7, 9) = 593
                    TableDoubles(7, 10) = 677
                    TableDoubles(7, 11) = 769

                    Table_B_03_XLPE_Aluminium_Single_core = TableDoubles
                End If
                Return Table_B_03_XLPE_Aluminium_Single_core
            End Get
        End Property
        ''' <summary>
        ''' Nothing until GetTable_B_03_XLPE_Aluminium_Single_core is first read.
        ''' </summary>
        Private Shared Table_B_03_XLPE_Aluminium_Single_core As Double(,) = Nothing

        ''' <summary>
        ''' Table B.4, copper EPR single-core, with the same 8-by-12 layout and caching as B.2.
        ''' </summary>
        Public Shared ReadOnly Property GetTable_B_04_EPR_Copper_Single_core As Double(,)
            Get
                If Table_B_04_EPR_Copper_Single_core Is Nothing Then
                    Dim TableDoubles(7, 11) As Double
                    'Πίνακας Λ .04: Καλώδια EPR χαλκού μονοπολικά

                    TableDoubles(0, 0) = 16
                    TableDoubles(0, 1) = 25
                    TableDoubles(0, 2) = 35
                    TableDoubles(0, 3) = 50
                    TableDoubles(0, 4) = 70
                    TableDoubles(0, 5) = 95
                    TableDoubles(0, 6) = 120
                    TableDoubles(0, 7) = 150
                    TableDoubles(0, 8) = 185
                    TableDoubles(0, 9) = 240
                    TableDoubles(0, 10) = 300
                    TableDoubles(0, 11) = 400

                    TableDoubles(1, 0) = 106
                    TableDoubles(1, 1) = 136
                    TableDoubles(1, 2) = 162
                    TableDoubles(1, 3) = 192
                    TableDoubles(1, 4) = 234
                    TableDoubles(1, 5) = 280
                    TableDoubles(1, 6) = 319
                    TableDoubles(1, 7) = 357
                    TableDoubles(1, 8) = 403
                    TableDoubles(1, 9) = 467
                    TableDoubles(1, 10) = 526
                    TableDoubles(1, 11) = 597

                    TableDoubles(2, 0) = 109
                    TableDoubles(2, 1) = 140
                    TableDoubles(2, 2) = 167
                    TableDoubles(2, 3) = 198
                    TableDoubles(2, 4) = 242
                    TableDoubles(2, 5) = 289
                    TableDoubles(2, 6) = 329
                    TableDoubles(2, 7) = 369
                    TableDoubles(2, 8) = 417
                    TableDoubles(2, 9) = 484
                    TableDoubles(2, 10) = 545
                    TableDoubles(2, 11) = 618

                    TableDoubles(3, 0) = 99
                    TableDoubles(3, 1) = 128
                    TableDoubles(3, 2) = 153
                    TableDoubles(3, 3) = 181
                    TableDoubles(3, 4) = 222
                    TableDoubles(3, 5) = 266
                    TableDoubles(3, 6) = 303
                    TableDoubles(3, 7) = 341
                    TableDoubles(3, 8) = 386
                    TableDoubles(3, 9) = 449
                    TableDoubles(3, 10) = 509
                    TableDoubles(3, 11) = 580

                    TableDoubles(4, 0) = 100
                    TableDoubles(4, 1) = 129
                    TableDoubles(4, 2) = 154
                    TableDoubles(4, 3) = 183
                    TableDoubles(4, 4) = 224
                    TableDoubles(4, 5) = 269
                    TableDoubles(4, 6) = 306
                    TableDoubles(4, 7) = 344
                    TableDoubles(4, 8) = 390
                    TableDoubles(4, 9) = 454
                    TableDoubles(4, 10) = 515
                    TableDoubles(4, 11) = 588

                    TableDoubles(5, 0) = 116
                    TableDoubles(5, 1) = 153
                    TableDoubles(5, 2) = 186
                    TableDoubles(5, 3) = 224
                    TableDoubles(5, 4) = 280
                    TableDoubles(5, 5) = 343
                    TableDoubles(5, 6) = 398
                    TableDoubles(5, 7) = 454
                    TableDoubles(5, 8) = 522
                    TableDoubles(5, 9) = 619
                    TableDoubles(5, 10) = 712
                    TableDoubles(5, 11) = 825

                    TableDoubles(6, 0) = 119
                    TableDoubles(6, 1) = 156
                    TableDoubles(6, 2) = 190
                    TableDoubles(6, 3) = 229
                    TableDoubles(6, 4) = 287
                    TableDoubles(6, 5) = 352
                    TableDoubles(6, 6) = 407
                    TableDoubles(6, 7) = 465
                    TableDoubles(6, 8) = 534
                    TableDoubles(6, 9) = 634
                    TableDoubles(6, 10) = 728
                    TableDoubles(6, 11) = 843

                    TableDoubles(7, 0) = 138
                    TableDoubles(7, 1) = 181
                    TableDoubles(7, 2) = 221
                    TableDoubles(7, 3) = 266
                    TableDoubles(7, 4) = 334
                    TableDoubles(7, 5) = 409
                    TableDoubles(7, 6) = 474
                    TableDoubles(7, 7) = 540
                    TableDoubles(7, 8) = 621
                    TableDoubles(7, 9) = 736
                    TableDoubles(7, 10) = 843
                    TableDoubles(7, 11) = 977

                    Table_B_04_EPR_Copper_Single_core = TableDoubles
                End If
                Return Table_B_04_EPR_Copper_Single_core
            End Get
        End Property
        ''' <summary>
        ''' Nothing until GetTable_B_04_EPR_Copper_Single_core is first read.
        ''' </summary>
        Private Shared Table_B_04_EPR_Copper_Single_core As Double(,) = Nothing

        ''' <summary>
        ''' Table B.5, aluminium EPR single-core, with the same layout and caching as B.2.
        ''' </summary>
        Public Shared ReadOnly Property GetTable_B_05_EPR_Aluminium_Single_core As Double(,)
            Get
                If Table_B_05_EPR_Aluminium_Single_core Is Nothing Then
                    Dim TableDoubles(7, 11) As Double
                    'Πίνακας Λ .05: Καλώδια EPR αλουμινίου μονοπολικά

                    TableDoubles(0, 0) = 16
                    TableDoubles(0, 1) = 25
                    TableDoubles(0, 2) = 35
                    TableDoubles(0, 3) = 50
                    TableDoubles(0, 4) = 70
                    TableDoubles(0, 5) = 95
                    TableDoubles(0, 6) = 120
                    TableDoubles(0, 7) = 150
                    TableDoubles(0, 8) = 185
                    TableDoubles(0, 9) = 240
                    TableDoubles(0, 10) = 300
                    TableDoubles(0, 11) = 400

                    TableDoubles(1, 0) = 82
                    TableDoubles(1, 1) = 105
                    TableDoubles(1, 2) = 126
                    TableDoubles(1, 3) = 149
                    TableDoubles(1, 4) = 182
                    TableDoubles(1, 5) = 217
                    TableDoubles(1, 6) = 247
                    TableDoubles(1, 7) = 277
                    TableDoubles(1, 8) = 314
                    TableDoubles(1, 9) = 364
                    TableDoubles(1, 10) = 411
                    TableDoubles(1, 11) = 471

                    TableDoubles(2, 0) = 84
                    TableDoubles(2, 1) = 109
                    TableDoubles(2, 2) = 130
                    TableDoubles(2, 3) = 153
                    TableDoubles(2, 4) = 188
                    TableDoubles(2, 5) = 224
                    TableDoubles(2, 6) = 256
                    TableDoubles(2, 7) = 287
                    TableDoubles(2, 8) = 325
                    TableDoubles(2, 9) = 377
                    TableDoubles(2, 10) = 426
                    TableDoubles(2, 11) = 487

                    TableDoubles(3, 0) = 77
                    TableDoubles(3, 1) = 99
                    TableDoubles(3, 2) = 118
                    TableDoubles(3, 3) = 140
                    TableDoubles(3, 4) = 172
                    TableDoubles(3, 5) = 206
                    TableDoubles(3, 6) = 235
                    TableDoubles(3, 7) = 264
                    TableDoubles(3, 8) = 300
                    TableDoubles(3, 9) = 350
                    TableDoubles(3, 10) = 397
                    TableDoubles(3, 11) = 456

                    TableDoubles(4, 0) = 78
                    TableDoubles(4, 1) = 100
                    TableDoubles(4, 2) = 120
                    TableDoubles(4, 3) = 142
                    TableDoubles(4, 4) = 174
                    TableDoubles(4, 5) = 208
                    TableDoubles(4, 6) = 238
                    TableDoubles(4, 7) = 267
                    TableDoubles(4, 8) = 303
                    TableDoubles(4, 9) = 354
                    TableDoubles(4, 10) = 401
                    TableDoubles(4, 11) = 462

                    TableDoubles(5, 0) = 90
                    TableDoubles(5, 1) = 119
                    TableDoubles(5, 2) = 144
                    TableDoubles(5, 3) = 174
                    TableDoubles(5, 4) = 218
                    TableDoubles(5, 5) = 266
                    TableDoubles(5, 6) = 309
                    TableDoubles(5, 7) = 352
                    TableDoubles(5, 8) = 406
                    TableDoubles(5, 9) = 483
                    TableDoubles(5, 10) = 556
                    TableDoubles(5, 11) = 651

                    TableDoubles(6, 0) = 92
                    TableDoubles(6, 1) = 121
                    TableDoubles(6, 2) = 147
                    TableDoubles(6, 3) = 178
                    TableDoubles(6, 4) = 223
                    TableDoubles(6, 5) = 273
                    TableDoubles(6, 6) = 317
                    TableDoubles(6, 7) = 361
                    TableDoubles(6, 8) = 417
                    TableDoubles(6, 9) = 495
                    TableDoubles(6, 10) = 570
                    TableDoubles(6, 11) = 667

                    TableDoubles(7, 0) = 107
                    TableDoubles(7, 1) = 141
                    TableDoubles(7, 2) = 171
                    TableDoubles(7, 3) = 207
                    TableDoubles(7, 4) = 259
                    TableDoubles(7, 5) = 317
                    TableDoubles(7, 6) = 368
                    TableDoubles(7, 7) = 419
                    TableDoubles(7, 8) = 484
                    TableDoubles(7, 9) = 575
                    TableDoubles(7, 10) = 659
                    TableDoubles(7, 11) = 770

                    Table_B_05_EPR_Aluminium_Single_core = TableDoubles
                End If
                Return Table_B_05_EPR_Aluminium_Single_core
            End Get
        End Property
        ''' <summary>
        ''' Nothing until GetTable_B_05_EPR_Aluminium_Single_core is first read.
        ''' </summary>
        Private Shared Table_B_05_EPR_Aluminium_Single_core As Double(,) = Nothing

        ''' <summary>
        ''' Table B.6, copper XLPE three-core, cached like the single-core tables.
        ''' </summary>
        Public Shared ReadOnly Property GetTable_B_06_XLPE_Copper_Three_core As Double(,)
            Get
                If Table_B_06_XLPE_Copper_Three_core Is Nothing Then
                    ' Bounds (6, 11) give 7 rows: row 0 holds the sizes, row 1 is the
                    ' direct-burial column, row 2 the ducts column and row 3 the air column that
                    ' TableNameUsedToGetImax names.
                    Dim TableDoubles(6, 11) As Double

                    'Πίνακας Λ .06: Καλώδια XLPE Cu τριπολικά

                    TableDoubles(0, 0) = 16
                    TableDoubles(0, 1) = 25
                    TableDoubles(0, 2) = 35
                    TableDoubles(0, 3) = 50
                    TableDoubles(0, 4) = 70
                    TableDoubles(0, 5) = 95
                    TableDoubles(0, 6) = 120
                    TableDoubles(0, 7) = 150
                    TableDoubles(0, 8) = 185
                    TableDoubles(0, 9) = 240
                    TableDoubles(0, 10) = 300
                    TableDoubles(0, 11) = 400

                    TableDoubles(1, 0) = 101
                    TableDoubles(1, 1) = 129
                    TableDoubles(1, 2) = 153
                    TableDoubles(1, 3) = 181
                    TableDoubles(1, 4) = 221
                    TableDoubles(1, 5) = 262
                    TableDoubles(1, 6) = 298
                    TableDoubles(1, 7) = 334
                    TableDoubles(1, 8) = 377
                    TableDoubles(1, 9) = 434
                    TableDoubles(1, 10) = 489
                    TableDoubles(1, 11) = 553

                    TableDoubles(2, 0) = 87
                    TableDoubles(2, 1) = 112
                    TableDoubles(2, 2) = 133
                    TableDoubles(2, 3) = 158
                    TableDoubles(2, 4) = 193
                    TableDoubles(2, 5) = 231
                    TableDoubles(2, 6) = 264
                    TableDoubles(2, 7) = 297
                    TableDoubles(2, 8) = 336
                    TableDoubles(2, 9) = 390
                    TableDoubles(2, 10) = 441
                    TableDoubles(2, 11) = 501

                    TableDoubles(3, 0) = 109
                    TableDoubles(3, 1) = 142
                    TableDoubles(3, 2) = 170
                    TableDoubles(3, 3) = 204
                    TableDoubles(3, 4) = 253
                    TableDoubles(3, 5) = 304
                    TableDoubles(3, 6) = 351
                    TableDoubles(3, 7) = 398
                    TableDoubles(3, 8) = 455
                    TableDoubles(3, 9) = 531
                    TableDoubles(3, 10) = 606
                    TableDoubles(3, 11) = 696

                    TableDoubles(4, 0) = 101
                    TableDoubles(4, 1) = 129
                    TableDoubles(4, 2) = 154
                    TableDoubles(4, 3) = 181
                    TableDoubles(4, 4) = 220
                    TableDoubles(4, 5) = 263
                    TableDoubles(4, 6) = 298
                    TableDoubles(4, 7) = 332
                    TableDoubles(4, 8) = 374
                    TableDoubles(4, 9) = 431
                    TableDoubles(4, 10) = 482
                    TableDoubles(4, 11) = 541

                    TableDoubles(5, 0) = 88
                    TableDoubles(5, 1) = 112
                    TableDoubles(5, 2) = 134
                    TableDoubles(5, 3) = 158
                    TableDoubles(5, 4) = 194
                    TableDoubles(5, 5) = 232
                    TableDoubles(5, 6) = 264
                    TableDoubles(5, 7) = 296
                    TableDoubles(5, 8) = 335
                    TableDoubles(5, 9) = 387
                    TableDoubles(5, 10) = 435
                    TableDoubles(5, 11) = 492

                    TableDoubles(6, 0) = 110
                    TableDoubles(6, 1) = 143
                    TableDoubles(6, 2) = 172
                    TableDoubles(6, 3) = 205
                    TableDoubles(6, 4) = 253
                    TableDoubles(6, 5) = 307
                    TableDoubles(6, 6) = 352
                    TableDoubles(6, 7) = 397
                    TableDoubles(6, 8) = 453
                    TableDoubles(6, 9) = 529
                    TableDoubles(6, 10) = 599
                    TableDoubles(6, 11) = 683

                    Table_B_06_XLPE_Copper_Three_core = TableDoubles
                End If
                Return Table_B_06_XLPE_Copper_Three_core
            End Get
        End Property
        Private Shared Table_B_06_XLPE_Copper_Three_core As Double(,) = Nothing

        ''' <summary>
        ''' Table B.7, aluminium XLPE three-core, with the same 7-row layout and caching as B.6.
        ''' </summary>
        Public Shared ReadOnly Property GetTable_B_07_XLPE_Aluminium_Three_core As Double(,)
            Get
                If Table_B_07_XLPE_Aluminium_Three_core Is Nothing Then
                    Dim TableDoubles(6, 11) As Double

                    'Πίνακας Λ .07: Καλώδια XLPE Al τριπολικά

                    TableDoubles(0, 0) = 16
                    TableDoubles(0, 1) = 25
                    TableDoubles(0, 2) = 35
                    TableDoubles(0, 3) = 50
                    TableDoubles(0, 4) = 70
                    TableDoubles(0, 5) = 95
                    TableDoubles(0, 6) = 120
                    TableDoubles(0, 7) = 150
                    TableDoubles(0, 8) = 185
                    TableDoubles(0, 9) = 240
                    TableDoubles(0, 10) = 300
                    TableDoubles(0, 11) = 400

                    TableDoubles(1, 0) = 78
                    TableDoubles(1, 1) = 100
                    TableDoubles(1, 2) = 119
                    TableDoubles(1, 3) = 140
                    TableDoubles(1, 4) = 171
                    TableDoubles(1, 5) = 203
                    TableDoubles(1, 6) = 232
                    TableDoubles(1, 7) = 260
                    TableDoubles(1, 8) = 294
                    TableDoubles(1, 9) = 340
                    TableDoubles(1, 10) = 384
                    TableDoubles(1, 11) = 438

                    TableDoubles(2, 0) = 67
                    TableDoubles(2, 1) = 87
                    TableDoubles(2, 2) = 103
                    TableDoubles(2, 3) = 122
                    TableDoubles(2, 4) = 150
                    TableDoubles(2, 5) = 179
                    TableDoubles(2, 6) = 205
                    TableDoubles(2, 7) = 231
                    TableDoubles(2, 8) = 262
                    TableDoubles(2, 9) = 305
                    TableDoubles(2, 10) = 346
                    TableDoubles(2, 11) = 398

                    TableDoubles(3, 0) = 84
                    TableDoubles(3, 1) = 110
                    TableDoubles(3, 2) = 132
                    TableDoubles(3, 3) = 158
                    TableDoubles(3, 4) = 196
                    TableDoubles(3, 5) = 236
                    TableDoubles(3, 6) = 273
                    TableDoubles(3, 7) = 309
                    TableDoubles(3, 8) = 355
                    TableDoubles(3, 9) = 415
                    TableDoubles(3, 10) = 475
                    TableDoubles(3, 11) = 552

                    TableDoubles(4, 0) = 78
                    TableDoubles(4, 1) = 100
                    TableDoubles(4, 2) = 119
                    TableDoubles(4, 3) = 140
                    TableDoubles(4, 4) = 171
                    TableDoubles(4, 5) = 204
                    TableDoubles(4, 6) = 232
                    TableDoubles(4, 7) = 259
                    TableDoubles(4, 8) = 293
                    TableDoubles(4, 9) = 338
                    TableDoubles(4, 10) = 380
                    TableDoubles(4, 11) = 432

                    TableDoubles(5, 0) = 68
                    TableDoubles(5, 1) = 87
                    TableDoubles(5, 2) = 104
                    TableDoubles(5, 3) = 123
                    TableDoubles(5, 4) = 150
                    TableDoubles(5, 5) = 180
                    TableDoubles(5, 6) = 206
                    TableDoubles(5, 7) = 231
                    TableDoubles(5, 8) = 262
                    TableDoubles(5, 9) = 304
                    TableDoubles(5, 10) = 343
                    TableDoubles(5, 11) = 393

                    TableDoubles(6, 0) = 85
                    TableDoubles(6, 1) = 111
                    TableDoubles(6, 2) = 133
                    TableDoubles(6, 3) = 159
                    TableDoubles(6, 4) = 196
                    TableDoubles(6, 5) = 238
                    TableDoubles(6, 6) = 274
                    TableDoubles(6, 7) = 309
                    TableDoubles(6, 8) = 354
                    TableDoubles(6, 9) = 415
                    TableDoubles(6, 10) = 472
                    TableDoubles(6, 11) = 545

                    Table_B_07_XLPE_Aluminium_Three_core = TableDoubles
                End If
                Return Table_B_07_XLPE_Aluminium_Three_core
            End Get
        End Property
        Private Shared Table_B_07_XLPE_Aluminium_Three_core As Double(,) = Nothing

        ''' <summary>
        ''' Table B.8, copper EPR three-core, with the same 7-row layout and caching as B.6.
        ''' </summary>
        Public Shared ReadOnly Property GetTable_B_08_EPR_Copper_Three_core As Double(,)
            Get
                If Table_B_08_EPR_Copper_Three_core Is Nothing Then
                    Dim TableDoubles(6, 11) As Double

                    'Πίνακας Λ .08: Καλώδια EPR χαλκού τριπολικά

                    TableDoubles(0, 0) = 16
                    TableDoubles(0, 1) = 25
                    TableDoubles(0, 2) = 35
                    TableDoubles(0, 3) = 50
                    TableDoubles(0, 4) = 70
                    TableDoubles(0, 5) = 95
                    TableDoubles(0, 6) = 120
                    TableDoubles(0, 7) = 150
                    TableDoubles(0, 8) = 185
                    TableDoubles(0, 9) = 240
                    TableDoubles(0, 10) = 300
                    TableDoubles(0, 11) = 400

                    TableDoubles(1, 0) = 98
                    TableDoubles(1, 1) = 125
                    TableDoubles(1, 2) = 150
                    TableDoubles(1, 3) = 176
                    TableDoubles(1, 4) = 216
                    TableDoubles(1, 5) = 258
                    TableDoubles(1, 6) = 292
                    TableDoubles(1, 7) = 328
                    TableDoubles(1, 8) = 371
                    TableDoubles(1, 9) = 429
                    TableDoubles(1, 10) = 482
                    TableDoubles(1, 11) = 545

                    TableDoubles(2, 0) = 84
                    TableDoubles(2, 1) = 109
                    TableDoubles(2, 2) = 130
                    TableDoubles(2, 3) = 154
                    TableDoubles(2, 4) = 189
                    TableDoubles(2, 5) = 227
                    TableDoubles(2, 6) = 258
                    TableDoubles(2, 7) = 291
                    TableDoubles(2, 8) = 330
                    TableDoubles(2, 9) = 384
                    TableDoubles(2, 10) = 434
                    TableDoubles(2, 11) = 494

                    TableDoubles(3, 0) = 104
                    TableDoubles(3, 1) = 135
                    TableDoubles(3, 2) = 164
                    TableDoubles(3, 3) = 195
                    TableDoubles(3, 4) = 243
                    TableDoubles(3, 5) = 296
                    TableDoubles(3, 6) = 339
                    TableDoubles(3, 7) = 385
                    TableDoubles(3, 8) = 441
                    TableDoubles(3, 9) = 519
                    TableDoubles(3, 10) = 590
                    TableDoubles(3, 11) = 678

                    TableDoubles(4, 0) = 98
                    TableDoubles(4, 1) = 125
                    TableDoubles(4, 2) = 150
                    TableDoubles(4, 3) = 177
                    TableDoubles(4, 4) = 216
                    TableDoubles(4, 5) = 257
                    TableDoubles(4, 6) = 292
                    TableDoubles(4, 7) = 327
                    TableDoubles(4, 8) = 368
                    TableDoubles(4, 9) = 424
                    TableDoubles(4, 10) = 475
                    TableDoubles(4, 11) = 534

                    TableDoubles(5, 0) = 85
                    TableDoubles(5, 1) = 109
                    TableDoubles(5, 2) = 131
                    TableDoubles(5, 3) = 155
                    TableDoubles(5, 4) = 190
                    TableDoubles(5, 5) = 227
                    TableDoubles(5, 6) = 259
                    TableDoubles(5, 7) = 291
                    TableDoubles(5, 8) = 328
                    TableDoubles(5, 9) = 381
                    TableDoubles(5, 10) = 429
                    TableDoubles(5, 11) = 485

                    TableDoubles(6, 0) = 104
                    TableDoubles(6, 1) = 136
                    TableDoubles(6, 2) = 164
                    TableDoubles(6, 3) = 197
                    TableDoubles(6, 4) = 244
                    TableDoubles(6, 5) = 296
                    TableDoubles(6, 6) = 339
                    TableDoubles(6, 7) = 385
                    TableDoubles(6, 8) = 439
                    TableDoubles(6, 9) = 513
                    TableDoubles(6, 10) = 583
                    TableDoubles(6, 11) = 666

                    Table_B_08_EPR_Copper_Three_core = TableDoubles
                End If
                Return Table_B_08_EPR_Copper_Three_core
            End Get
        End Property
        Private Shared Table_B_08_EPR_Copper_Three_core As Double(,) = Nothing

        ''' <summary>
        ''' Table B.9, aluminium EPR three-core, with the same 7-row layout and caching as B.6.
        ''' </summary>
        Public Shared ReadOnly Property GetTable_B_09_EPR_Aluminium_Three_core As Double(,)
            Get
                If Table_B_09_EPR_Aluminium_Three_core Is Nothing Then
                    Dim TableDoubles(6, 11) As Double

                    'Πίνακας Λ .09: Καλώδια EPR Aluminium τριπολικά

                    TableDoubles(0, 0) = 16
                    TableDoubles(0, 1) = 25
                    TableDoubles(0, 2) = 35
                    TableDoubles(0, 3) = 50
                    TableDoubles(0, 4) = 70
                    TableDoubles(0, 5) = 95
                    TableDoubles(0, 6) = 120
                    TableDoubles(0, 7) = 150
                    TableDoubles(0, 8) = 185
                    TableDoubles(0, 9) = 240
                    TableDoubles(0, 10) = 300
                    TableDoubles(0, 11) = 400

                    TableDoubles(1, 0) = 76
                    TableDoubles(1, 1) = 97
                    TableDoubles(1, 2) = 116
                    TableDoubles(1, 3) = 137
                    TableDoubles(1, 4) = 167
                    TableDoubles(1, 5) = 200
                    TableDoubles(1, 6) = 227
                    TableDoubles(1, 7) = 255
                    TableDoubles(1, 8) = 289
                    TableDoubles(1, 9) = 335
                    TableDoubles(1, 10) = 378
                    TableDoubles(1, 11) = 432

                    TableDoubles(2, 0) = 65
                    TableDoubles(2, 1) = 84
                    TableDoubles(2, 2) = 101
                    TableDoubles(2, 3) = 119
                    TableDoubles(2, 4) = 147
                    TableDoubles(2, 5) = 176
                    TableDoubles(2, 6) = 201
                    TableDoubles(2, 7) = 226
                    TableDoubles(2, 8) = 257
                    TableDoubles(2, 9) = 300
                    TableDoubles(2, 10) = 340
                    TableDoubles(2, 11) = 392

                    TableDoubles(3, 0) = 80
                    TableDoubles(3, 1) = 105
                    TableDoubles(3, 2) = 127
                    TableDoubles(3, 3) = 151
                    TableDoubles(3, 4) = 189
                    TableDoubles(3, 5) = 229
                    TableDoubles(3, 6) = 263
                    TableDoubles(3, 7) = 299
                    TableDoubles(3, 8) = 343
                    TableDoubles(3, 9) = 406
                    TableDoubles(3, 10) = 462
                    TableDoubles(3, 11) = 538

                    TableDoubles(4, 0) = 76
                    TableDoubles(4, 1) = 97
                    TableDoubles(4, 2) = 116
                    TableDoubles(4, 3) = 137
                    TableDoubles(4, 4) = 168
                    TableDoubles(4, 5) = 200
                    TableDoubles(4, 6) = 227
                    TableDoubles(4, 7) = 254
                    TableDoubles(4, 8) = 288
                    TableDoubles(4, 9) = 332
                    TableDoubles(4, 10) = 374
                    TableDoubles(4, 11) = 426

                    TableDoubles(5, 0) = 66
                    TableDoubles(5, 1) = 85
                    TableDoubles(5, 2) = 101
                    TableDoubles(5, 3) = 120
                    TableDoubles(5, 4) = 147
                    TableDoubles(5, 5) = 176
                    TableDoubles(5, 6) = 201
                    TableDoubles(5, 7) = 226
                    TableDoubles(5, 8) = 257
                    TableDoubles(5, 9) = 299
                    TableDoubles(5, 10) = 338
                    TableDoubles(5, 11) = 387

                    TableDoubles(6, 0) = 81
                    TableDoubles(6, 1) = 105
                    TableDoubles(6, 2) = 127
                    TableDoubles(6, 3) = 153
                    TableDoubles(6, 4) = 190
                    TableDoubles(6, 5) = 230
                    TableDoubles(6, 6) = 264
                    TableDoubles(6, 7) = 300
                    TableDoubles(6, 8) = 343
                    TableDoubles(6, 9) = 402
                    TableDoubles(6, 10) = 459
                    TableDoubles(6, 11) = 530

                    Table_B_09_EPR_Aluminium_Three_core = TableDoubles
                End If
                Return Table_B_09_EPR_Aluminium_Three_core
            End Get
        End Property
        Private Shared Table_B_09_EPR_Aluminium_Three_core As Double(,) = Nothing

        ''' <summary>IEC60502-2 Table B.10: Correction factors for ambient air temperatures other than 30 °C </summary>
        ''' <returns> the kΘ factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_10_CorrectionFactorForAirTemperature() As Double
            ' Factors indexed by AirTemperatureIndex minus one; index 5 gives 1, and higher
            ' indexes lower the factor down to 0.71 at index 11.
            Dim X() As Double = {1.08, 1.08, 1.08, 1.04, 1, 0.96, 0.91, 0.87, 0.82, 0.76, 0.71}
            ' An index outside 1 to 11 raises IndexOutOfRangeException.
            Return X(CInt(AirTemperatureIndex) - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.11: Correction factors for ground temperatures other than 20 °C</summary>
        ''' <returns> the kΘ factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_11_CorrectionFactorForGroundTemperature() As Double
            ' Factors indexed by SoilTemperatureIndex minus one; index 4 gives 1 and index 10 the
            ' lowest value, 0.76.
            Dim X() As Double = {1.07, 1.07, 1.04, 1, 0.96, 0.93, 0.89, 0.85, 0.8, 0.76}
            ' Only indexes 1 to 10 are valid; others raise IndexOutOfRangeException.
            Return X(CInt(SoilTemperatureIndex) - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.12: Correction factors for depths of laying (d) for direct buried cables</summary>
        ''' <param name="mm2">Conductor cross sectional area mm2</param>
        ''' <returns> the kd factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_12_CorrectionFactorForDepthsOfLayingDForDirectBuriedCables(mm2 As Integer) As Double
            ' x starts at 1, but every path below overwrites it.
            Dim x As Double = 1
            Dim ret() As Double

            ' Each depth gives three factors: single-core up to 185 mm², single-core above 185
            ' mm², and three-core. Any value not listed falls to the last row.
            Select Case DepthOfLaying
                Case IEC60502_2_DepthOfLaying.Value0_5
                    ret = {1.04, 1.06, 1.04}
                Case IEC60502_2_DepthOfLaying.Value0_6
                    ret = {1.02, 1.04, 1.03}
                Case IEC60502_2_DepthOfLaying.Value0_8
                    ret = {1, 1, 1}
                Case IEC60502_2_DepthOfLaying.Value1_0
                    ret = {0.98, 0.97, 0.98}
                Case IEC60502_2_DepthOfLaying.Value1_25
                    ret = {0.96, 0.95, 0.96}
                Case IEC60502_2_DepthOfLaying.Value1_5
                    ret = {0.95, 0.93, 0.95}
                Case IEC60502_2_DepthOfLaying.Value1_75
                    ret = {0.94, 0.91, 0.94}
                Case IEC60502_2_DepthOfLaying.Value2_0
                    ret = {0.93, 0.9, 0.93}
                Case IEC60502_2_DepthOfLaying.Value2_5
                    ret = {0.91, 0.88, 0.91}
                Case Else
                    ret = {0.9, 0.86, 0.9}
            End Select

            ' Example: single-core at 2.0 m with a 240 mm² conductor takes the second entry, 0.9;
            ' a three-core cable at the same depth takes 0.93.
            If CablePoles = 1 Then
                If mm2 <= 185 Then
                    x = ret(0)
                Else
                    x = ret(1)
                End If
            Else
                x = ret(2)
            End If

            Return x
        End Function

        ''' <summary>ΗΔ 384.3.4.4.2.2 table 4H3: Correction factors for different depths of laying for ducts h. For d = 800 mm</summary>
        ''' <param name="mm2">Conductor cross sectional area mm2</param>
        ''' <returns> the kd factor</returns>
        Private Function Table_B_13_CorrectionFactorForDepthsOfLayingDForCablesInDucts(mm2 As Integer) As Double
            ' Same three-entry layout and selection as Table B.12, using the same depth rows.
            Dim x As Double = 1
            Dim ret() As Double

            Select Case DepthOfLaying
                Case IEC60502_2_DepthOfLaying.Value0_5
                    ret = {1.04, 1.06, 1.04}
                Case IEC60502_2_DepthOfLaying.Value0_6
                    ret = {1.02, 1.04, 1.03}
                Case IEC60502_2_DepthOfLaying.Value0_8
                    ret = {1, 1, 1}
                Case IEC60502_2_DepthOfLaying.Value1_0
                    ret = {0.98, 0.97, 0.98}
                Case IEC60502_2_DepthOfLaying.Value1_25
                    ret = {0.96, 0.95, 0.96}
                Case IEC60502_2_DepthOfLaying.Value1_5
                    ret = {0.95, 0.93, 0.95}
                Case IEC60502_2_DepthOfLaying.Value1_75
                    ret = {0.94, 0.91, 0.94}
                Case IEC60502_2_DepthOfLaying.Value2_0
                    ret = {0.93, 0.9, 0.93}
                Case IEC60502_2_DepthOfLaying.Value2_5
                    ret = {0.91, 0.88, 0.91}
                Case Else
                    ret = {0.9, 0.86, 0.9}
            End Select

            ' As in Table B.12, the 185 mm² split only applies to single-core cables; three-core
            ' cables always take the third entry.
            If CablePoles = 1 Then
                If mm2 <= 185 Then
                    x = ret(0)
                Else
                    x = ret(1)
                End If
            Else
                x = ret(2)
            End If

            Return x
        End Function

        ''' <summary>IEC60502-2 Table B.14: Correction factors for soil thermal resistivities other than 2,5 K · m/W for single core cables laid directly in the ground (up to 30 x DSC)</summary>
        ''' <param name="mm2">Conductor cross sectional area mm2</param>
        ''' <returns> the kρ factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_14_CorrectionFactorForSoilThermalResistivitySingleCoreDirectBuried(mm2 As Integer) As Double
            ' Each row lists eight factors for one conductor size, indexed by
            ' SoilThermalResistivity minus one. A size not listed, including one between the
            ' listed sizes, falls to the last row; fG always passes 50.
            Dim ret() As Double
            Select Case mm2
                Case 16
                    ret = {1.29, 1.24, 1.19, 1.15, 1, 0.89, 0.82, 0.75}
                Case 25
                    ret = {1.3, 1.25, 1.2, 1.16, 1, 0.89, 0.81, 0.75}
                Case 35
                    ret = {1.3, 1.25, 1.21, 1.16, 1, 0.89, 0.81, 0.75}
                Case 50
                    ret = {1.32, 1.26, 1.21, 1.16, 1, 0.89, 0.81, 0.74}
                Case 70
                    ret = {1.33, 1.27, 1.22, 1.17, 1, 0.89, 0.81, 0.74}
                Case 95
                    ret = {1.34, 1.28, 1.22, 1.18, 1, 0.89, 0.8, 0.74}
                Case 120
                    ret = {1.34, 1.28, 1.22, 1.18, 1, 0.88, 0.8, 0.74}
                Case 150
                    ret = {1.35, 1.28, 1.23, 1.18, 1, 0.88, 0.8, 0.74}
                Case 185
                    ret = {1.35, 1.29, 1.23, 1.18, 1, 0.88, 0.8, 0.74}
                Case 240
                    ret = {1.36, 1.29, 1.23, 1.18, 1, 0.88, 0.8, 0.73}
                Case 300
                    ret = {1.36, 1.3, 1.24, 1.19, 1, 0.88, 0.8, 0.73}
                Case Else
                    ret = {1.37, 1.3, 1.24, 1.19, 1, 0.88, 0.79, 0.73}
            End Select

            ' Example: at the default index 5 this returns 1; at index 1 with the 50 mm² size used
            ' by fG it returns 1.32. An index outside 1 to 8 raises IndexOutOfRangeException.
            Return ret(SoilThermalResistivity - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.15: Correction factors for soil thermal resistivities other than 2,5 K · m/W for single core cables in buried ducts (up to 30 х DSC)</summary>
        ''' <param name="mm2">Conductor cross sectional area mm2</param>
        ''' <returns> the kρ factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_15_CorrectionFactorForSoilThermalResistivitySingleCoreInBuriedDucts(mm2 As Integer) As Double
            ' Same layout and selection as Table B.14, for single-core cables in buried ducts.
            Dim ret() As Double
            Select Case mm2
                Case 16
                    ret = {1.2, 1.17, 1.14, 1.11, 1, 0.92, 0.85, 0.79}
                Case 25
                    ret = {1.21, 1.17, 1.14, 1.12, 1, 0.91, 0.85, 0.79}
                Case 35
                    ret = {1.21, 1.18, 1.15, 1.12, 1, 0.91, 0.84, 0.79}
                Case 50
                    ret = {1.21, 1.18, 1.15, 1.12, 1, 0.91, 0.84, 0.78}
                Case 70
                    ret = {1.22, 1.19, 1.15, 1.12, 1, 0.91, 0.84, 0.78}
                Case 95
                    ret = {1.23, 1.19, 1.16, 1.13, 1, 0.91, 0.84, 0.78}
                Case 120
                    ret = {1.23, 1.2, 1.16, 1.13, 1, 0.91, 0.84, 0.78}
                Case 150
                    ret = {1.24, 1.2, 1.16, 1.13, 1, 0.91, 0.83, 0.78}
                Case 185
                    ret = {1.24, 1.2, 1.17, 1.13, 1, 0.91, 0.83, 0.78}
                Case 240
                    ret = {1.25, 1.21, 1.17, 1.14, 1, 0.9, 0.83, 0.77}
                Case 300
                    ret = {1.25, 1.21, 1.17, 1.14, 1, 0.9, 0.83, 0.77}
                Case Else
                    ret = {1.25, 1.21, 1.17, 1.14, 1, 0.9, 0.83, 0.77}
            End Select

            ' Example: 50 mm² at index 1 returns 1.21, and index 5 returns 1.
            Return ret(SoilThermalResistivity - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.16: Correction factors for soil thermal resistivities other than 2,5 K · m/W for three core cables laid directly in the ground</summary>
        ''' <param name="mm2">Conductor cross sectional area mm2</param>
        ''' <returns> the kρ factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_16_CorrectionFactorForSoilThermalResistivityThreeCoreDirectBuried(mm2 As Integer) As Double
            ' Same layout and selection as Table B.14, for three-core cables laid directly in the
            ' ground.
            Dim ret() As Double
            Select Case mm2
                Case 16
                    ret = {1.23, 1.19, 1.16, 1.13, 1, 0.91, 0.84, 0.78}
                Case 25
                    ret = {1.24, 1.2, 1.16, 1.13, 1, 0.91, 0.84, 0.78}
                Case 35
                    ret = {1.25, 1.21, 1.17, 1.13, 1, 0.91, 0.83, 0.78}
                Case 50
                    ret = {1.25, 1.21, 1.17, 1.14, 1, 0.91, 0.83, 0.77}
                Case 70
                    ret = {1.26, 1.21, 1.18, 1.14, 1, 0.9, 0.83, 0.77}
                Case 95
                    ret = {1.26, 1.22, 1.18, 1.14, 1, 0.9, 0.83, 0.77}
                Case 120
                    ret = {1.26, 1.22, 1.18, 1.14, 1, 0.9, 0.83, 0.77}
                Case 150
                    ret = {1.27, 1.22, 1.18, 1.15, 1, 0.9, 0.83, 0.77}
                Case 185
                    ret = {1.27, 1.23, 1.18, 1.15, 1, 0.9, 0.83, 0.77}
                Case 240
                    ret = {1.28, 1.23, 1.19, 1.15, 1, 0.9, 0.83, 0.77}
                Case 300
                    ret = {1.28, 1.23, 1.19, 1.15, 1, 0.9, 0.82, 0.77}
                Case Else
                    ret = {1.28, 1.23, 1.19, 1.15, 1, 0.9, 0.82, 0.76}
            End Select

            ' Example: 50 mm² at index 1 returns 1.25, and index 5 returns 1.
            Return ret(SoilThermalResistivity - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.17: Correction factors for soil thermal resistivities other than 2,5 K · m/W for three core cables in buried ducts</summary>
        ''' <param name="mm2">Conductor cross sectional area mm2</param>
        ''' <returns> the kρ factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_17_CorrectionFactorForSoilThermalResistivityThreeCoreInBuriedDucts(mm2 As Integer) As Double
            ' Same layout and selection as Table B.14, for three-core cables in buried ducts.
            Dim ret() As Double
            Select Case mm2
                Case 16
                    ret = {1.12, 1.11, 1.09, 1.08, 1, 0.94, 0.89, 0.84}
                Case 25
                    ret = {1.14, 1.12, 1.1, 1.08, 1, 0.94, 0.89, 0.84}
                Case 35
                    ret = {1.14, 1.12, 1.1, 1.08, 1, 0.94, 0.88, 0.84}
                Case 50
                    ret = {1.14, 1.12, 1.1, 1.08, 1, 0.94, 0.88, 0.84}
                Case 70
                    ret = {1.15, 1.13, 1.11, 1.09, 1, 0.94, 0.88, 0.83}
                Case 95
                    ret = {1.15, 1.13, 1.11, 1.09, 1, 0.94, 0.88, 0.83}
                Case 120
                    ret = {1.15, 1.13, 1.11, 1.09, 1, 0.93, 0.88, 0.83}
                Case 150
                    ret = {1.16, 1.13, 1.11, 1.09, 1, 0.93, 0.88, 0.83}
                Case 185
                    ret = {1.16, 1.14, 1.11, 1.09, 1, 0.93, 0.87, 0.83}
                Case 240
                    ret = {1.16, 1.14, 1.12, 1.1, 1, 0.93, 0.87, 0.82}
                Case 300
                    ret = {1.17, 1.14, 1.12, 1.1, 1, 0.93, 0.87, 0.82}
                Case Else
                    ret = {1.17, 1.14, 1.12, 1.1, 1, 0.92, 0.86, 0.81}
            End Select

            ' Example: 50 mm² at index 1 returns 1.14, and index 5 returns 1.
            Return ret(SoilThermalResistivity - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.18: Correction factors for groups of three-core cables laid directly in the ground</summary>
        ''' <returns> the kh factor </returns>
        ''' <remarks></remarks>
        Private Function Table_B_18_CorrectionFactorForGroupsOfThreeCoreCablesDirectInTheGround() As Double
            'Πίνακας Λ .18: Συντελεστές διόρθωσης δια ομάδες οπλισμένων τριπολικών καλωδίων μέσα στο έδαφος
            If NumberOfCircuits = 1 Then
                ' A single circuit needs no grouping reduction, so the spacing is not consulted.
                Return 1
            End If

            Dim ret() As Double
            ' Rows cover circuit counts 2 to 11, each with five factors across SoilSpacingBetween
            ' 1 to 5; twelve or more circuits, and also zero or negative counts, fall to the last
            ' row.
            Select Case NumberOfCircuits
                Case 2
                    ret = {0.8, 0.86, 0.9, 0.92, 0.94}
                Case 3
                    ret = {0.69, 0.77, 0.82, 0.86, 0.89}
                Case 4
                    ret = {0.62, 0.72, 0.79, 0.83, 0.87}
                Case 5
                    ret = {0.57, 0.68, 0.76, 0.81, 0.85}
                Case 6
                    ret = {0.54, 0.65, 0.74, 0.8, 0.84}
                Case 7
                    ret = {0.51, 0.63, 0.72, 0.78, 0.83}
                Case 8
                    ret = {0.49, 0.61, 0.71, 0.78, 0.78}
                Case 9
                    ret = {0.47, 0.6, 0.7, 0.77, 0.77}
                Case 10
                    ret = {0.46, 0.59, 0.69, 0.69, 0.69}
                Case 11
                    ret = {0.45, 0.57, 0.69, 0.69, 0.69}
                Case Else
                    ret = {0.43, 0.56, 0.68, 0.68, 0.68}
            End Select

            ' Example: three circuits at spacing 2 return 0.77. A spacing outside 1 to 5 raises
            ' IndexOutOfRangeException.
            Return ret(SoilSpacingBetween - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.19: Correction factors for groups of single core cables laid directly in the ground</summary>
        ''' <returns> the kh factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_19_CorrectionFactorForGroupsOfSingleCoreCablesDirectInTheGround() As Double
            'Χρήση τελευταίου πίνακα της Παραγράφου 3.4.1.4 του ΗΔ 384.3.4.4.1.3
            'Πίνακας Λ .14: Συντελεστής kh για ομάδες με μονόπολα κλώνωμένα καλώδια μέσα στο έδαφος και απαγωγής θερμότητας μέσα στο έδαφος,

            If NumberOfCircuits = 1 Then
                ' One circuit returns 1 before the spacing is read.
                Return 1
            End If

            Dim ret() As Double
            ' Same row and column layout as Table B.18, for single-core circuits laid directly in
            ' the ground.
            Select Case NumberOfCircuits
                Case 2
                    ret = {0.73, 0.83, 0.88, 0.9, 0.92}
                Case 3
                    ret = {0.6, 0.73, 0.79, 0.83, 0.86}
                Case 4
                    ret = {0.54, 0.68, 0.75, 0.8, 0.84}
                Case 5
                    ret = {0.49, 0.63, 0.72, 0.78, 0.82}
                Case 6
                    ret = {0.46, 0.61, 0.7, 0.76, 0.81}
                Case 7
                    ret = {0.43, 0.58, 0.68, 0.75, 0.8}
                Case 8
                    ret = {0.41, 0.57, 0.67, 0.74, 0.74}
                Case 9
                    ret = {0.39, 0.55, 0.66, 0.73, 0.73}
                Case 10
                    ret = {0.37, 0.54, 0.65, 0.65, 0.65}
                Case 11
                    ret = {0.36, 0.53, 0.64, 0.64, 0.64}
                Case Else
                    ret = {0.35, 0.52, 0.64, 0.64, 0.64}
            End Select

            ' Example: three circuits at spacing 2 return 0.73.
            Return ret(SoilSpacingBetween - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.20: Correction factors for groups of three-core cables laid in buried ducts</summary>
        ''' <returns> the kh factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_20_CorrectionFactorForGroupsOfThreeCoreCablesInDuctsInTheGround() As Double
            'ΗΔ 384.3.4.4.2.2 Table 4H2 Correction factors kh for grouping of multicore cables laid in buried ducts
            'and heat dissipation trough soil,
            'Πίνακας Λ .20 Συντελεστές διόρθωσης κh για ομαδοποίηση πολλαπλών καλωδίων που είναι τοποθετημένα σε καλωδιόδουλα που έχουν ενσωματωθεί στο έδαφος και διάχυση της θερμότητας μέσα από το έδαφος,

            If NumberOfCircuits = 1 Then
                ' One circuit returns 1 before the spacing is read.
                Return 1
            End If

            Dim ret() As Double
            ' Same row and column layout as Table B.18, for three-core cables in buried ducts.
            Select Case NumberOfCircuits
                Case 2
                    ret = {0.85, 0.88, 0.92, 0.94, 0.95}
                Case 3
                    ret = {0.75, 0.8, 0.85, 0.88, 0.91}
                Case 4
                    ret = {0.69, 0.75, 0.82, 0.86, 0.89}
                Case 5
                    ret = {0.65, 0.72, 0.79, 0.84, 0.87}
                Case 6
                    ret = {0.62, 0.69, 0.77, 0.83, 0.87}
                Case 7
                    ret = {0.59, 0.67, 0.76, 0.82, 0.86}
                Case 8
                    ret = {0.57, 0.65, 0.75, 0.81, 0.81}
                Case 9
                    ret = {0.55, 0.64, 0.74, 0.8, 0.8}
                Case 10
                    ret = {0.54, 0.63, 0.73, 0.73, 0.73}
                Case 11
                    ret = {0.52, 0.62, 0.73, 0.73, 0.73}
                Case Else
                    ret = {0.51, 0.61, 0.72, 0.72, 0.72}
            End Select

            ' Example: three circuits at spacing 2 return 0.8.
            Return ret(SoilSpacingBetween - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.21: Correction factors for groups of single-core cables laid in buried ducts</summary>
        ''' <returns> the kh factor </returns>
        ''' <remarks></remarks>
        Private Function Table_B_21_CorrectionFactorForGroupsOfSingleCoreCablesInDuctsInTheGround() As Double
            'ΗΔ 384.3.4.4.2.2 Table 4H2 Συντελεστές διόρθωσης κh για ομαδοποίηση μonoπλών καλωδίων
            'που είναι τοποθετημένα σε καλωδιόδουλα που έχουν ενσωματωθεί στο έδαφος και διάχυση της θερμότητας
            'μέσα από το έδαφος,
            'Πίνακας Λ .21  Συντελεστές διόρθωσης κh για ομαδοποίηση μonoπλών καλωδίων που είναι τοποθετημένα σε
            'καλωδιόδουλα που έχουν ενσωματωθεί στο έδαφος και διάχυση της θερμότητας μέσα από το έδαφος,

            If NumberOfCircuits = 1 Then
                ' One circuit returns 1 before the spacing is read.
                Return 1
            End If

            Dim ret() As Double
            ' Same row and column layout as Table B.18, for single-core circuits in buried ducts.
            Select Case NumberOfCircuits
                Case 2
                    ret = {0.78, 0.85, 0.89, 0.91, 0.93}
                Case 3
                    ret = {0.66, 0.75, 0.81, 0.85, 0.88}
                Case 4
                    ret = {0.59, 0.7, 0.77, 0.82, 0.86}
                Case 5
                    ret = {0.55, 0.66, 0.74, 0.8, 0.84}
                Case 6
                    ret = {0.51, 0.64, 0.72, 0.78, 0.83}
                Case 7
                    ret = {0.48, 0.61, 0.71, 0.77, 0.82}
                Case 8
                    ret = {0.46, 0.6, 0.7, 0.76, 0.76}
                Case 9
                    ret = {0.44, 0.58, 0.69, 0.76, 0.76}
                Case 10
                    ret = {0.43, 0.57, 0.68, 0.68, 0.68}
                Case 11
                    ret = {0.42, 0.56, 0.67, 0.67, 0.67}
                Case Else
                    ret = {0.4, 0.55, 0.67, 0.67, 0.67}
            End Select

            ' Example: three circuits at spacing 2 return 0.75.
            Return ret(SoilSpacingBetween - 1)
        End Function

        ''' <summary>IEC60502-2 Table B.22: Correction factors for groups of three-core cables in air</summary>
        ''' <returns> the kh factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_22_CorrectionFactorForGroupsOfThreeCoreCablesInAir() As Double
            ' For each tray system a jagged table is built with one row per tray count and six
            ' columns for circuit counts. Touching and Spaced fill different rows; the lookup
            ' relies on AirClearance being one of these two.
            Select Case CableTraysSystem
                Case IEC60502_2_CableTraySystems.PerforatedTraysHorizontal

                    ' Horizontal perforated trays have three rows, so four or more trays share the
                    ' last one.
                    Dim TempTable()() As Double = New Double((3 - 1))() {}
                    Select Case AirClearance
                        Case AirClearances.Touching
                            TempTable(0) = {1, 0.88, 0.82, 0.79, 0.76, 0.73}
                            TempTable(1) = {1, 0.87, 0.8, 0.77, 0.73, 0.68}
                            TempTable(2) = {1, 0.86, 0.79, 0.76, 0.71, 0.66}
                        Case AirClearances.Spaced
                            TempTable(0) = {1, 1, 0.98, 0.95, 0.91, 0.91}
                            TempTable(1) = {1, 0.99, 0.96, 0.92, 0.87, 0.87}
                            TempTable(2) = {1, 0.98, 0.95, 0.91, 0.85, 0.85}
                    End Select

                    ' The tray count becomes the row, capped at the last row; the count must be at
                    ' least 1 for a valid index.
                    Dim TempRow As Integer = NumberOfCableTrays - 1
                    If TempRow > 2 Then TempRow = 2
                    ' Column 5 is the default for more than six circuits, and for counts below 1;
                    ' one to four circuits map to columns 0 to 3 and five or six share column 4.
                    ' Example: two trays with three touching circuits give TempTable(1)(2) = 0.8.
                    Dim TempColumn As Integer = 5
                    Select Case NumberOfCircuits
                        Case 1 To 4
                            TempColumn = NumberOfCircuits - 1
                        Case 5, 6
                            TempColumn = 4
                    End Select

                    Return TempTable(TempRow)(TempColumn)

                ' Vertical trays have only two rows, so the row is capped at 1.
                Case IEC60502_2_CableTraySystems.PerforatedTraysVertical
                    Dim TempTable()() As Double = New Double((2 - 1))() {}
                    Select Case AirClearance
                        Case AirClearances.Touching
                            TempTable(0) = {1, 0.88, 0.82, 0.78, 0.73, 0.72}
                            TempTable(1) = {1, 0.88, 0.81, 0.76, 0.71, 0.7}
                        Case AirClearances.Spaced
                            TempTable(0) = {1, 0.91, 0.89, 0.88, 0.87, 0.87}
                            TempTable(1) = {1, 0.91, 0.88, 0.87, 0.85, 0.85}
                    End Select

                    Dim TempRow As Integer = NumberOfCableTrays - 1
                    If TempRow > 1 Then TempRow = 1
                    Dim TempColumn As Integer = 5
                    Select Case NumberOfCircuits
                        Case 1 To 4
                            TempColumn = NumberOfCircuits - 1
                        Case 5, 6
                            TempColumn = 4
                    End Select
                    Return TempTable(TempRow)(TempColumn)

                ' Ladder supports: with one spaced tray every column is 1, so no reduction
                ' applies.
                Case IEC60502_2_CableTraySystems.LadderSupportsHorizontal
                    Dim TempTable()() As Double = New Double((3 - 1))() {}
                    Select Case AirClearance
                        Case AirClearances.Touching
                            TempTable(0) = {1, 0.87, 0.82, 0.8, 0.79, 0.78}
                            TempTable(1) = {1, 0.86, 0.8, 0.78, 0.76, 0.73}
                            TempTable(2) = {1, 0.85, 0.79, 0.76, 0.73, 0.7}
                        Case AirClearances.Spaced
                            TempTable(0) = {1, 1, 1, 1, 1, 1}
                            TempTable(1) = {1, 0.99, 0.98, 0.97, 0.96, 0.96}
                            TempTable(2) = {1, 0.98, 0.97, 0.96, 0.93, 0.93}
                    End Select
                    Dim TempRow As Integer = NumberOfCableTrays - 1
                    If TempRow > 2 Then TempRow = 2
                    Dim TempColumn As Integer = 5
                    Select Case NumberOfCircuits
                        Case 1 To 4
                            TempColumn = NumberOfCircuits - 1
                        Case 5, 6
                            TempColumn = 4
                    End Select
                    Return TempTable(TempRow)(TempColumn)

                ' A tray system outside the three listed applies no grouping reduction.
                Case Else
                    Return 1
            End Select
        End Function

        ''' <summary>IEC60502-2 Table B.23: Correction factors for groups of single-core cables in air</summary>
        ''' <returns> the kh factor</returns>
        ''' <remarks></remarks>
        Private Function Table_B_23_CorrectionFactorForGroupsOfSingleCoreCablesInAir() As Double
            ' Single-core circuits in air use three columns, for one, two, and three or more
            ' circuits.
            Select Case CableTraysSystem
                Case IEC60502_2_CableTraySystems.PerforatedTraysHorizontal
                    ' Both flat formations share one set of rows and trefoil has its own; the
                    ' lookup relies on the formation being one of these three.
                    Dim TempTable()() As Double = New Double((3 - 1))() {}
                    'ΗΔ 384.3.4.4.1.5 table 3J3 , 3J4
                    Select Case AirSingleCoreCableFormation
                        Case IEC60502_2_AirSingleCoreCable.FlatSpaced, IEC60502_2_AirSingleCoreCable.FlatTouching

                            TempTable(0) = {0.98, 0.91, 0.87}
                            TempTable(1) = {0.96, 0.87, 0.81}
                            TempTable(2) = {0.95, 0.85, 0.78}
                        Case IEC60502_2_AirSingleCoreCable.Trefoil

                            TempTable(0) = {1, 0.98, 0.96}
                            TempTable(1) = {0.97, 0.93, 0.89}
                            TempTable(2) = {0.96, 0.92, 0.86}
                    End Select
                    Dim TempRow As Integer = NumberOfCableTrays - 1
                    If TempRow > 2 Then TempRow = 2
                    ' Circuit count minus one is capped at 2. Example: two trays with four trefoil
                    ' circuits give TempTable(1)(2) = 0.89.
                    Dim TempColumn As Integer = NumberOfCircuits - 1
                    If TempColumn > 2 Then TempColumn = 2
                    Return TempTable(TempRow)(TempColumn)

                ' Vertical trays use the same values for every formation, with two rows.
                Case IEC60502_2_CableTraySystems.PerforatedTraysVertical
                    Dim TempTable()() As Double = New Double((2 - 1))() {}
                    TempTable(0) = {1, 0.91, 0.89}
                    TempTable(1) = {1, 0.9, 0.86}

                    Dim TempRow As Integer = NumberOfCableTrays - 1
                    If TempRow > 1 Then TempRow = 1
                    Dim TempColumn As Integer = NumberOfCircuits - 1
                    If TempColumn > 2 Then TempColumn = 2
                    Return TempTable(TempRow)(TempColumn)

                ' Ladder supports: one trefoil tray gives 1 for any circuit count.
                Case IEC60502_2_CableTraySystems.LadderSupportsHorizontal
                    Dim TempTable()() As Double = New Double((3 - 1))() {}
                    Select Case AirSingleCoreCableFormation
                        Case IEC60502_2_AirSingleCoreCable.FlatSpaced, IEC60502_2_AirSingleCoreCable.FlatTouching

                            TempTable(0) = {1, 0.97, 0.96}
                            TempTable(1) = {0.98, 0.93, 0.89}
                            TempTable(2) = {0.97, 0.9, 0.86}
                        Case IEC60502_2_AirSingleCoreCable.Trefoil

                            TempTable(0) = {1, 1, 1}
                            TempTable(1) = {0.97, 0.95, 0.93}
                            TempTable(2) = {0.96, 0.94, 0.9}
                    End Select
                    Dim TempRow As Integer = NumberOfCableTrays - 1
                    If TempRow > 2 Then TempRow = 2
                    Dim TempColumn As Integer = NumberOfCircuits - 1
                    If TempColumn > 2 Then TempColumn = 2
                    Return TempTable(TempRow)(TempColumn)

                ' A tray system outside the three listed returns 1.
                Case Else
                    Return 1
            End Select
        End Function

#End Region

    End Class
End Namespace
