' Base for elements that sit on a busbar: each element carries its own GUID, references to its
' owning Pinakas and parent BusBar, and a list of switchgear materials whose owner back-reference
' is kept in step by list events wired in the constructors. Navigation members find ancestors and
' siblings through the parent's BusBarElements list, and helper properties search the materials
' for protective devices, switches and busbar-side accessories. Reading Materials is not passive:
' it may swap each material's library item for a phase alternative to match Phases. Settings come
' from a constructor or Initialize, and SetPinakas and SetParentBusBarReference must be called
' before navigation gives results.
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Electrical.Libraries

#Region "Net namespaces"

Imports System.Collections.Generic
Imports System.Linq


#End Region ' Net namespaces

Namespace Elements

    ''' <summary>
    ''' Subclasses supply all electrical values, naming, numbering and the estimate of quantities;
    ''' this class only holds the shared references, the materials and the navigation and search
    ''' logic built on them.
    ''' </summary>
    Public MustInherit Class BusbarElement
        Implements VelmeMex.DataTypes.ISerializable

        ''' <summary>
        ''' A fresh GUID is created per instance and can be replaced through the guid property, so
        ''' identity can be carried over from serialized data.
        ''' </summary>
        Protected _GUID As Guid = Guid.NewGuid()

#Region "InitializeComponent"
        ''' <summary>
        ''' Both constructors hook the list events so that every material added later points back to
        ''' this element; this one leaves the settings Nothing until Initialize is called.
        ''' </summary>
        Public Sub New()
            AddHandler _Materials.AddedItem, AddressOf Materials_Add
            AddHandler _Materials.RemovedItem, AddressOf Materials_Remove
        End Sub
        Public Sub New(Settings As Settings) ' HACK_00201_01_606_005_102_007_004
            AddHandler _Materials.AddedItem, AddressOf Materials_Add
            AddHandler _Materials.RemovedItem, AddressOf Materials_Remove
            _ElectricalSettings = Settings
        End Sub

        ''' <summary>
        ''' Lets an element built with the parameterless constructor get its settings afterwards;
        ''' subclasses may override it to do more setup.
        ''' </summary>
        Public Overridable Sub Initialize(Settings As Settings) ' HACK_00201_01_606_005_102_007_004
            _ElectricalSettings = Settings
        End Sub


        ''' <summary>
        ''' Runs on each addition to _Materials so the material knows which element owns it.
        ''' </summary>
        Private Sub Materials_Add(Sender As IList(Of SwitchgearMaterial), Item As SwitchgearMaterial)
            Item.ItemWithMaterials = Me
        End Sub

        ''' <summary>
        ''' Clears the back-reference on removal so a removed material no longer claims this element
        ''' as its owner.
        ''' </summary>
        Private Sub Materials_Remove(Sender As IList(Of SwitchgearMaterial), Item As SwitchgearMaterial)
            Item.ItemWithMaterials = Nothing
        End Sub
#End Region ' InitializeComponent

#Region "ISerializable implementation"
        Public Property guid As System.Guid Implements VelmeMex.DataTypes.ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(ByVal Value As System.Guid)
                _GUID = Value
            End Set
        End Property
#End Region ' ISerializable implementation"

#Region "Pinakas"
        Public Overridable ReadOnly Property Pinakas As Pinakas
            Get
                Return _Pinakas
            End Get
        End Property
        ''' <summary>
        ''' Held as Object and converted to Pinakas when read through the property; SetPinakas is
        ''' the only way this class assigns it.
        ''' </summary>
        Protected _Pinakas As Object

        Public Sub SetPinakas(NewPinakas As Pinakas)
            _Pinakas = NewPinakas
        End Sub
#End Region ' Pinakas

#Region "ParentBusBar"
        Public Overridable ReadOnly Property ParentBusBar As BusBar
            Get
                Return _BusBar
            End Get
        End Property
        Protected _BusBar As Object


        ''' <summary>
        ''' Walks up the ParentBusBar chain, nearest parent first, e.g. a circuit on sub busbar S
        ''' under main busbar M gives [S, M]; an element with no parent gives an empty list.
        ''' </summary>
        Public ReadOnly Property GetParentBusBars() As IList(Of BusBar)
            Get
                Dim lst As New List(Of BusBar)
                Dim p As BusBar
                p = ParentBusBar
                While p IsNot Nothing
                    If Not lst.Contains(p) Then
                        lst.Add(p)
                    End If
                    p = p.ParentBusBar
                End While
                Return lst
            End Get
        End Property


        ''' <summary>
        ''' A BusBar that is itself a main busbar or coupler returns itself; any other element is
        ''' resolved through its ancestors.
        ''' </summary>
        Public ReadOnly Property FirstParentTopBar() As BusBar
            Get
                Dim p As BusBar
                p = TryCast(Me, BusBar)
                If p IsNot Nothing Then
                    If p.IsMainBusBar Or p.IsCoupler Then
                        Return p
                    End If
                End If
                ' The chain must reach a main busbar or a coupler. If it ends first, p becomes
                ' Nothing and Nothing is returned.
                p = ParentBusBar
                While p IsNot Nothing AndAlso Not (p.IsMainBusBar Or p.IsCoupler)
                    p = p.ParentBusBar
                End While
                Return p
            End Get
        End Property

        Public Sub SetParentBusBarReference(NewParentBusBar As BusBar)
            _BusBar = NewParentBusBar
        End Sub

#End Region ' ParentBusBar

#Region "Materials"

        ''' <summary>
        ''' The TList raises AddedItem and RemovedItem, which the constructors use to maintain
        ''' ItemWithMaterials.
        ''' </summary>
        Protected _Materials As New VelmeMex.DataTypes.TList(Of SwitchgearMaterial)

        ''' <summary>
        ''' Each read re-checks phases: when Phases is above zero, a library material whose
        ''' CircuitPhases differs from Phases is replaced by its alternative, e.g. Phases = 3 and a
        ''' library item with CircuitPhases = 1 that has a PhaseAlternative gets that alternative;
        ''' with no alternative the item is kept. Phases of zero or less skips the check and returns
        ''' the list unchanged.
        ''' </summary>
        Public ReadOnly Property Materials As VelmeMex.TSystem.ComponentModel.ExtendedList(Of SwitchgearMaterial)
            Get
                ' HACH_0064
                If Phases > 0 Then 'lnk05704 Check if it is able to calculate the material
                    For Each Material As SwitchgearMaterial In _Materials
                        If Material.LibMaterial IsNot Nothing AndAlso Not Phases = Material.LibMaterial.CircuitPhases Then
                            ' HACH_0121
                            If Material.LibMaterial.PhaseAlternativeIncomer IsNot Nothing AndAlso TypeOf Me Is Circuit AndAlso DirectCast(Me, Circuit).IsIncomer Then
                                Material.LibMaterial = Material.LibMaterial.PhaseAlternativeIncomer
                            Else
                                If Material.LibMaterial.PhaseAlternative IsNot Nothing Then
                                    Material.LibMaterial = Material.LibMaterial.PhaseAlternative
                                End If
                            End If
                        End If

                    Next
                End If ' HACH_0064

                Return _Materials
            End Get
        End Property

        ''' <summary>
        ''' Goes through Materials, so reading this also applies any phase swap before checking the
        ''' manual flag.
        ''' </summary>
        Public ReadOnly Property ContainsManualMaterials As Boolean
            Get
                For Each scgm As SwitchgearMaterial In Materials
                    If scgm.MaterialDetailManually Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property

        Protected _ElectricalSettings As Object

        ''' <summary>
        ''' Typed view of the stored settings; it is Nothing until a constructor or Initialize has
        ''' supplied them.
        ''' </summary>
        Protected ReadOnly Property _ES As Settings
            Get
                Return _ElectricalSettings
            End Get
        End Property

#End Region ' Materials

#Region "Navigation"

#Region "IsLastElementOnBusBar"
        ''' <summary>
        ''' False when there is no parent or the parent's list is empty; otherwise compares the
        ''' parent's last element with this one using Equals.
        ''' </summary>
        Public ReadOnly Property IsLastElementOnBusBar As Boolean
            Get
                If ParentBusBar Is Nothing Then
                    Return False
                End If
                If ParentBusBar.BusBarElements.LastItem Is Nothing Then
                    Return False
                End If
                Return ParentBusBar.BusBarElements.LastItem.Equals(Me)
            End Get
        End Property
#End Region ' IsLastElementOnBusBar

#Region "PreviousBusBarElement"
        ''' <summary>
        ''' Returns the element just before this one in the parent's list, e.g. for B in [A, B, C]
        ''' it returns A; the first element, or one not in the list, gets Nothing.
        ''' </summary>
        Public ReadOnly Property PreviousBusBarElement As BusbarElement
            Get
                If ParentBusBar Is Nothing Then
                    Return Nothing
                End If
                If ParentBusBar.BusBarElements.Count = 0 OrElse ParentBusBar.BusBarElements(0).Equals(Me) Then
                    Return Nothing
                End If
                If Not ParentBusBar.BusBarElements.Contains(Me) Then
                    Return Nothing
                End If
                Return ParentBusBar.BusBarElements(ParentBusBar.BusBarElements.IndexOf(Me) - 1)
            End Get
        End Property
#End Region ' PreviousBusBarElement

#Region "NextBusBarElement"
        ''' <summary>
        ''' An element with no parent is treated as coming just before the main busbar's elements,
        ''' so it returns the first of them; this path needs Pinakas and its MainBusbar to be set.
        ''' </summary>
        Public ReadOnly Property NextBusBarElement As BusbarElement
            Get
                If ParentBusBar Is Nothing Then
                    If Pinakas.MainBusbar.BusBarElements.Count > 0 Then ' 00201_01_606_005_102_003_001_003
                        Return Pinakas.MainBusbar.BusBarElements(0)
                    Else
                        Return Nothing
                    End If
                Else
                    ' The last element, or one missing from the list, has no successor; otherwise
                    ' the element at the next index is returned, e.g. B in [A, B, C] gives C.
                    If ParentBusBar.BusBarElements.LastItem Is Nothing OrElse ParentBusBar.BusBarElements.LastItem.Equals(Me) OrElse Not ParentBusBar.BusBarElements.Contains(Me) Then
                        Return Nothing
                    End If
                    Return ParentBusBar.BusBarElements(ParentBusBar.BusBarElements.IndexOf(Me) + 1)
                End If
            End Get
        End Property
#End Region ' NextBusBarElement

#End Region ' Navigation

#Region "Helpers"

        ''' <summary>
        ''' Searches this element's own materials first and returns the first overcurrent protective
        ''' device; the phase swap of Materials is not applied here.
        ''' </summary>
        Public ReadOnly Property OvercurrentMaterial As SwitchgearMaterial
            Get
                For Each m As SwitchgearMaterial In _Materials 'lnk current material
                    If m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.IsOverCurrentProtectiveDevice Then
                        Return m
                    End If
                Next 'lnk current material

                ' Only for a circuit on a sub busbar, the parent busbar's materials are searched
                ' next, so its protective device can serve the circuit; this needs ParentBusBar to
                ' be set.
                If TypeOf Me Is Circuit Then ' 00201_01_606_005_102_008_001
                    If DirectCast(Me, Circuit).IsOnSubBusBar Then
                        For Each m As SwitchgearMaterial In ParentBusBar.Materials 'lnk substation material
                            If m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.IsOverCurrentProtectiveDevice Then
                                Return m
                            End If
                        Next 'lnk substation material
                    End If
                End If ' 00201_01_606_005_102_008_001

                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first material whose library item is a switch, or Nothing; materials without
        ''' a library item are skipped.
        ''' </summary>
        Public ReadOnly Property SwitchDisconnector As SwitchgearMaterial
            Get
                For Each m As SwitchgearMaterial In _Materials
                    If m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.IsSwitch Then
                        Return m
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' True only when one material is both an overcurrent protective device and of the MCCB
        ''' protective device type.
        ''' </summary>
        Public ReadOnly Property ContainsMCCB As Boolean
            Get
                For Each m As SwitchgearMaterial In _Materials
                    If m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.IsOverCurrentProtectiveDevice AndAlso m.LibMaterial.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCCB Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property

        Public ReadOnly Property ContainsSPD As Boolean
            Get
                ' Matches a surge protection device whatever its connection side;
                ' ContainsSPDOnBusbar adds the busbar-side condition.
                Return _Materials.Any(Function(m As SwitchgearMaterial) m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.ApplicationField = Material.ApplicationsField.LowVoltageSurgeProtectionDevice)
            End Get
        End Property

        ''' <summary>
        ''' Both conditions must hold: one indication item and one voltage-measuring item, each with
        ''' its voltmeter connection on the busbar side; having only one of them gives False.
        ''' </summary>
        Public ReadOnly Property ContainsBothLampAndVmeterOnBusbar As Boolean
            Get
                Dim images As Boolean
                images = _Materials.Any(Function(m As SwitchgearMaterial) m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.ApplicationField = Material.ApplicationsField.Indication AndAlso m.LibMaterial.VoltmeterConnection = Material.VoltmeterConnections.BusbarSide)
                Dim vmeter As Boolean
                vmeter = _Materials.Any(Function(m As SwitchgearMaterial) m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.ApplicationField = Material.ApplicationsField.LowVoltageMeasuringVoltage AndAlso m.LibMaterial.VoltmeterConnection = Material.VoltmeterConnections.BusbarSide)
                Return images AndAlso vmeter
            End Get
        End Property

        Public ReadOnly Property ContainsSPDOnBusbar As Boolean
            Get
                For Each m As SwitchgearMaterial In _Materials
                    If m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.ApplicationField = Material.ApplicationsField.LowVoltageSurgeProtectionDevice AndAlso m.LibMaterial.VoltmeterConnection = Material.VoltmeterConnections.BusbarSide Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Decided by the application field alone; no connection side is checked.
        ''' </summary>
        Public ReadOnly Property ContainsCTOnBusbar() As Boolean
            Get
                Return _Materials.Any(Function(m As SwitchgearMaterial) m.LibMaterial IsNot Nothing AndAlso m.LibMaterial.ApplicationField = Material.ApplicationsField.MeasuringCurrentOnBusbar)
            End Get
        End Property


#End Region ' Helpers

#Region "Materials"

        ''' <summary>
        ''' Subclasses build the estimate; by default it includes the feeding cable of a sub-panel.
        ''' </summary>
        Public MustOverride ReadOnly Property GetEstimateOfQuantities(Optional ByVal IncludeSubPanelFeedingCable As Boolean = True) As EstimateOfQuantities

        ''' <summary>
        ''' Goes through Materials, so phase alternatives are applied before each material sizes its
        ''' library detail.
        ''' </summary>
        Public Sub SizeSwitchgearMaterials()
            For Each Material As SwitchgearMaterial In Materials
                Material.SizeLibMaterialDetail()
            Next
        End Sub

#End Region ' Materials

#Region "Labeling"


#End Region ' Labeling

#Region "Report Functions"

#End Region ' Report Functions

#Region "Singleline Graph"
        ''' <summary>
        ''' Collects the single-line symbols of the materials in list order, skipping materials
        ''' without a library item and symbols already collected, so two materials sharing a symbol
        ''' add it once.
        ''' </summary>
        Public Function GetSinglelineSymbols() As List(Of Symbol)
            Dim l As New List(Of Symbol)
            For Each m As SwitchgearMaterial In Materials
                If m.LibMaterial Is Nothing Then
                    Continue For
                End If
                If l.Contains(m.LibMaterial.SinglelineSymbol) Then
                    Continue For
                End If
                l.Add(m.LibMaterial.SinglelineSymbol)
            Next
            Return l
        End Function
#End Region ' Singleline Graph

#Region "Electrical"

#Region "Single Line Numbering / Numbering in SIngle Line"
        Public MustOverride ReadOnly Property SingleLineNo As Integer
#End Region ' Single Line Numbering / Numbering in Single Line 

#Region "Name"
        Public MustOverride Property Name As String
#End Region ' Name

#Region "Sort Order (Ο Αριθμός Ταξινόμησης)"
        Public MustOverride Property SortNo As Integer
#End Region ' Sort Order (Ο Αριθμός Ταξινόμησης)

#Region "Power"
        Public MustOverride ReadOnly Property Power As Double
#End Region ' Power

#Region "DiversityKW"
        Public MustOverride ReadOnly Property DiversityKW As Double

#End Region ' DiversityKW

#Region "Phases"
        ''' <summary>
        ''' Drives the phase check in Materials: a value of zero or less turns off the swap to phase
        ''' alternatives.
        ''' </summary>
        Public MustOverride Property Phases As Integer
#End Region ' Phases

#Region "PhaseNo"

        Public MustOverride Property PhaseNo As PhaseNos

#End Region ' PhaseNo


#Region "Electrical Standard"
        Public MustOverride ReadOnly Property Standard As ElectricalStandard
#End Region ' Electrical Standard

#Region "Current Ib"
        Public MustOverride ReadOnly Property Ib As Double
#End Region ' Current Ib

#Region "Imotor Calculate"
        Public MustOverride ReadOnly Property Imotor As Double
#End Region ' Imotor Calculate

#Region "In Manually Flag"
        Public MustOverride Property InManuallyFlag As Boolean
#End Region ' In_Manually_Flag

#Region "In User"
        Public MustOverride Property InUser As Double
#End Region ' In_User

#Region "In"
        Public MustOverride ReadOnly Property [In] As Double
#End Region ' In

#Region "Current I1"
        Public MustOverride ReadOnly Property I1 As Double
#End Region ' Current I1


#End Region ' Electrical

#Region "GuiUserControls"

        ''' <summary>
        ''' Subclasses return the elements upstream of this one, with this element included by
        ''' default.
        ''' </summary>
        Public MustOverride Function GetRecursiveUpStreamBusbarElements(Optional ByVal IncludeMyself As Boolean = True) As List(Of BusbarElement)


#End Region ' GuiUserControls

    End Class

End Namespace
