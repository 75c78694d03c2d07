' Holds the answers of an electrical installation inspection protocol and derives its next-check
' and re-inspection dates. Each answer lives in a private wrapper object (TBoolean, TString,
' TInteger, TDouble, TDate or TList), and the matching public property only reads or writes that
' wrapper's Value, so the wrappers hold all state. The owning ElectricalProject is attached
' through Initialize or the Project setter and must be set before any property that reads
' Project.YDE is evaluated. Next-check and re-inspection dates each exist in a calculated and a
' manual form, and a Boolean flag decides which one the final property returns. The OptionIndex
' properties expose those flags as the integers 0 and 1.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Connections

Namespace Installations
Public Class InspectionProtocol
    Implements ISerializable
    ''' <summary>
    ''' Every new instance gets a fresh random identity; the guid setter can overwrite it with an
    ''' existing value, which then replaces this one for the lifetime of the object.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid

    ''' <summary>
    ''' Ενεργοποίηση του εντύπου
    ''' </summary>
    Private _Project As New ObjectReference
    ''' <summary>
    ''' Has the same effect as assigning the Project property: it stores p and resets or
    ''' recalculates nothing else, so answers already entered stay as they are.
    ''' </summary>
    Public Sub Initialize(p As ElectricalProject)
        _Project.Obj = p
    End Sub
    ''' <summary>
    ''' Backs the ISerializable identity with _GUID; the setter assigns the value without any check,
    ''' and Guid.Empty is accepted like any other value.
    ''' </summary>
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(Value As Guid)
            _GUID = Value
        End Set
    End Property
    ''' <summary>
    ''' Values are stored as plain integers in _AccordingToIndex through CInt, so KEHE is 0,
    ''' ELOTHD384 is 1 and ELOT60364 is 2; reordering or inserting members changes the meaning of
    ''' every stored index.
    ''' </summary>
    Public Enum Norm
        KEHE
        ELOTHD384
        ELOT60364
    End Enum
    Private _ShowCablesWithZerolength As New TBoolean(False)
    ''' <summary>
    ''' Starts as the creation month and year in M/yyyy form, with no leading zero on the month; in
    ''' a .NET custom format the "/" is replaced by the current culture's date separator.
    ''' </summary>
    Private _No As New TString(Date.Now.ToString("M/yyyy"))
    ''' <summary>
    ''' Defaults to Norm.ELOT60364, stored as the integer 2.
    ''' </summary>
    Private _AccordingToIndex As New TInteger(CInt(Norm.ELOT60364))
    Private _ControlTagPasteCheck As New TBoolean(True)
    Private _RecommendationsAndHints As New TString("-")
    Private _InitialCheck As New TBoolean(True)
    Private _SecondCheck As New TBoolean(False)
    Private _ReasonExtensionCheck As New TBoolean(False)
    Private _ReasonModificationCheck As New TBoolean(False)
    Private _ReasonChangeCategoryCheck As New TBoolean(False)
    ''' <summary>
    ''' Each numbered optical sub-item has separate yes and no flags that start as True and False;
    ''' nothing in this class keeps a pair mutually exclusive, so whoever edits one flag must also
    ''' set its partner.
    ''' </summary>
    Private _OpticalCheck_1_1yes As New TBoolean(True)
    Private _OpticalCheck_1_1no As New TBoolean(False)
    Private _OpticalCheck_1_2yes As New TBoolean(True)
    Private _OpticalCheck_1_2no As New TBoolean(False)
    Private _OpticalCheck_1_3yes As New TBoolean(True)
    Private _OpticalCheck_1_3no As New TBoolean(False)
    Private _OpticalCheck_1_4yes As New TBoolean(True)
    Private _OpticalCheck_1_4no As New TBoolean(False)
    Private _OpticalCheck_1_5yes As New TBoolean(True)
    Private _OpticalCheck_1_5no As New TBoolean(False)
    Private _OpticalCheck_1_6yes As New TBoolean(True)
    Private _OpticalCheck_1_6no As New TBoolean(False)
    Private _OpticalCheck_1_7yes As New TBoolean(True)
    Private _OpticalCheck_1_7no As New TBoolean(False)
    Private _OpticalCheck_1_8yes As New TBoolean(True)
    Private _OpticalCheck_1_8no As New TBoolean(False)
    Private _OpticalCheck_1_9yes As New TBoolean(True)
    Private _OpticalCheck_1_9no As New TBoolean(False)
    Private _OpticalCheck_1_10yes As New TBoolean(True)
    Private _OpticalCheck_1_10no As New TBoolean(False)
    Private _OpticalCheck_1_11yes As New TBoolean(True)
    Private _OpticalCheck_1_11no As New TBoolean(False)
    Private _OpticalCheck_1_12yes As New TBoolean(True)
    Private _OpticalCheck_1_12no As New TBoolean(False)
    ''' <summary>
    ''' The fifteen top-level optical checks all start True and are independent of the yes/no
    ''' sub-item pairs above.
    ''' </summary>
    Private _OpticalCheck_1 As New TBoolean(True)
    Private _OpticalCheck_2 As New TBoolean(True)
    Private _OpticalCheck_3 As New TBoolean(True)
    Private _OpticalCheck_4 As New TBoolean(True)
    Private _OpticalCheck_5 As New TBoolean(True)
    Private _OpticalCheck_6 As New TBoolean(True)
    Private _OpticalCheck_7 As New TBoolean(True)
    Private _OpticalCheck_8 As New TBoolean(True)
    Private _OpticalCheck_9 As New TBoolean(True)
    Private _OpticalCheck_10 As New TBoolean(True)
    Private _OpticalCheck_11 As New TBoolean(True)
    Private _OpticalCheck_12 As New TBoolean(True)
    Private _OpticalCheck_13 As New TBoolean(True)
    Private _OpticalCheck_14 As New TBoolean(True)
    Private _OpticalCheck_15 As New TBoolean(True)
    Private _OpticalCheckRemarks As New TString("")
    ''' <summary>
    ''' Unlike the optical pairs, both flags of every testing pair start False, so a fresh protocol
    ''' shows these items with neither answer selected.
    ''' </summary>
    Private _TestingCheck_2_1yes As New TBoolean(False)
    Private _TestingCheck_2_1no As New TBoolean(False)
    Private _TestingCheck_2_2yes As New TBoolean(False)
    Private _TestingCheck_2_2no As New TBoolean(False)
    Private _TestingCheck_2_3yes As New TBoolean(False)
    Private _TestingCheck_2_3no As New TBoolean(False)
    Private _TestingCheck_2_4yes As New TBoolean(False)
    Private _TestingCheck_2_4no As New TBoolean(False)
    Private _TestingCheck_2_5yes As New TBoolean(False)
    Private _TestingCheck_2_5no As New TBoolean(False)
    Private _TestingCheck_2_6yes As New TBoolean(False)
    Private _TestingCheck_2_6no As New TBoolean(False)
    Private _TestingCheckRemarks As New TString("")
    ''' <summary>
    ''' The six top-level testing checks start False, the opposite of the optical checks' default.
    ''' </summary>
    Private _TestingCheck_1 As New TBoolean(False)
    Private _TestingCheck_2 As New TBoolean(False)
    Private _TestingCheck_3 As New TBoolean(False)
    Private _TestingCheck_4 As New TBoolean(False)
    Private _TestingCheck_5 As New TBoolean(False)
    Private _TestingCheck_6 As New TBoolean(False)
    ''' <summary>
    ''' Measurement item 3.1 follows the optical pattern: yes and the overall flag start True, no
    ''' starts False.
    ''' </summary>
    Private _MeasurementCheck_3_1yes As New TBoolean(True)
    Private _MeasurementCheck_3_1no As New TBoolean(False)
    Private _MeasurementCheck_3_1 As New TBoolean(True)
    ''' <summary>
    ''' Starts at 0 and is created with the two-decimal "N2" format, a minimum of 0 and a step of
    ''' 0.1; the EarthResistance setter passes values to this wrapper unchanged.
    ''' </summary>
    Private _EarthResistance As New TDouble(0R, Format:="N2", Min:=0, Increment:=0.1R)

    ''' <summary>
    ''' Holds an Elements.EarthingSystemType as its integer value, so the default 0 means whichever
    ''' member of that enum has the value 0.
    ''' </summary>
    Private _EarthTypeIndex As New TInteger(0)
    Private _EarthNameOther As New TString("")
    Private _EarthingMeasurementMethod As New TString("")
    Private _MeasurementRemarks As New TString("")
    ''' <summary>
    ''' _MeasurementRemarks is exposed as MeasurementRemarks35, while this field has its own
    ''' property MeasurementRemarks31; the names of the two fields do not match in the same way.
    ''' </summary>
    Private _MeasurementRemarks31 As New TString("")
    ''' <summary>
    ''' Both overall verdict flags start True, so a new protocol reports no errors and acceptance
    ''' until someone clears them.
    ''' </summary>
    Private _NoErrorCheck As New TBoolean(True)
    Private _AcceptanceCheck As New TBoolean(True)
    ''' <summary>
    ''' Free text; only its last four characters are read, by IsWrongPasteDate and
    ''' NextCheckDateCalculated.
    ''' </summary>
    Private _LabelPasteDate As New TString("")
    ''' <summary>
    ''' Free text for the manually entered next-check date; NextCheckDateFinal returns it only while
    ''' _NextCheckDateManuallyFlag is True.
    ''' </summary>
    Private _NextCheckDate As New TString("")
    ''' <summary>
    ''' Starts False, so by default NextCheckDateFinal returns the value computed from the paste
    ''' date.
    ''' </summary>
    Private _NextCheckDateManuallyFlag As New TBoolean(False)
    ''' <summary>
    ''' These location and date fields are plain strings with no parsing or validation anywhere in
    ''' this class.
    ''' </summary>
    Private _Location1 As New TString("")
    Private _Date1 As New TString("")
    Private _Location2 As New TString("")
    Private _Date2 As New TString("")
    ''' <summary>
    ''' Initialised with Now, so it includes the time of day; ReInspectionAutoDate keeps that time
    ''' component when it adds years.
    ''' </summary>
    Private _LabelingDate As New TDate(Now)
    Private _ReInspectionManualDate As New TDate
    ''' <summary>
    ''' Starts True, the opposite of the next-check flag, so ReInspectionFinalDateToString uses the
    ''' manual date until this flag is cleared.
    ''' </summary>
    Private _ReInspectionManualFlag As New TBoolean(True)
    Public Property ControlTagPasteCheck As Boolean
        Get
            Return _ControlTagPasteCheck.Value
        End Get
        Set(value As Boolean)
            _ControlTagPasteCheck.Value = value
        End Set
    End Property
    Public Property ShowCablesWithZerolength As Boolean
        Get
            Return _ShowCablesWithZerolength.Value
        End Get
        Set(value As Boolean)
            _ShowCablesWithZerolength.Value = value
        End Set
    End Property
    Public Property No As String
        Get
            Return _No.Value
        End Get
        Set(value As String)
            _No.Value = value
        End Set
    End Property
    Public Property RecommendationsAndHints As String
        Get
            Return _RecommendationsAndHints.Value
        End Get
        Set(value As String)
            _RecommendationsAndHints.Value = value
        End Set
    End Property
    Public Property InitialCheck As Boolean
        Get
            Return _InitialCheck.Value
        End Get
        Set(value As Boolean)
            _InitialCheck.Value = value
        End Set
    End Property
    Public Property ReasonChangeCategoryCheck As Boolean
        Get
            Return _ReasonChangeCategoryCheck.Value
        End Get
        Set(value As Boolean)
            _ReasonChangeCategoryCheck.Value = value
        End Set
    End Property
    Public Property ReasonModificationCheck As Boolean
        Get
            Return _ReasonModificationCheck.Value
        End Get
        Set(value As Boolean)
            _ReasonModificationCheck.Value = value
        End Set
    End Property
    Public Property ReasonExtensionCheck As Boolean
        Get
            Return _ReasonExtensionCheck.Value
        End Get
        Set(value As Boolean)
            _ReasonExtensionCheck.Value = value
        End Set
    End Property
    Public Property SecondCheck As Boolean
        Get
            Return _SecondCheck.Value
        End Get
        Set(value As Boolean)
            _SecondCheck.Value = value
        End Set
    End Property
    Public Property MeasurementCheck_3_1 As Boolean
        Get
            Return _MeasurementCheck_3_1.Value
        End Get
        Set(value As Boolean)
            _MeasurementCheck_3_1.Value = value
        End Set
    End Property
    Public Property MeasurementCheck_3_1yes As Boolean
        Get
            Return _MeasurementCheck_3_1yes.Value
        End Get
        Set(value As Boolean)
            _MeasurementCheck_3_1yes.Value = value
        End Set
    End Property
    Public Property MeasurementCheck_3_1no As Boolean
        Get
            Return _MeasurementCheck_3_1no.Value
        End Get
        Set(value As Boolean)
            _MeasurementCheck_3_1no.Value = value
        End Set
    End Property
    Public Property EarthResistance As Double
        Get
            Return _EarthResistance.Value
        End Get
        Set(value As Double)
            _EarthResistance.Value = value
        End Set
    End Property

    ''' <summary>
    ''' CType from the stored integer does no range check, so an integer that matches no
    ''' EarthingSystemType member comes back as an undefined enum value and raises no error.
    ''' </summary>
    Public Property EarthTypeIndex As Elements.EarthingSystemType
        Get
            Return CType(_EarthTypeIndex.Value, Elements.EarthingSystemType)
        End Get
        Set(value As Elements.EarthingSystemType)
            _EarthTypeIndex.Value = CInt(value)
        End Set
    End Property
    ''' <summary>
    ''' Same conversion as EarthTypeIndex: any stored integer outside 0 to 2 is returned as an
    ''' undefined Norm value.
    ''' </summary>
    Public Property AccordingToIndex As Norm
        Get
            Return CType(_AccordingToIndex.Value, Norm)
        End Get
        Set(value As Norm)
            _AccordingToIndex.Value = CInt(value)
        End Set
    End Property
    Public Property EarthNameOther As String
        Get
            Return _EarthNameOther.Value
        End Get
        Set(value As String)
            _EarthNameOther.Value = value
        End Set
    End Property
    Public Property EarthingMeasurementMethod As String
        Get
            Return _EarthingMeasurementMethod.Value
        End Get
        Set(value As String)
            _EarthingMeasurementMethod.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The public name carries 35 but the property reads and writes the _MeasurementRemarks field.
    ''' </summary>
    Public Property MeasurementRemarks35 As String
        Get
            Return _MeasurementRemarks.Value
        End Get
        Set(value As String)
            _MeasurementRemarks.Value = value
        End Set
    End Property
    Public Property MeasurementRemarks31 As String
        Get
            Return _MeasurementRemarks31.Value
        End Get
        Set(value As String)
            _MeasurementRemarks31.Value = value
        End Set
    End Property
    Public Property NoErrorCheck As Boolean
        Get
            Return _NoErrorCheck.Value
        End Get
        Set(value As Boolean)
            _NoErrorCheck.Value = value
        End Set
    End Property
    Public Property AcceptanceCheck As Boolean
        Get
            Return _AcceptanceCheck.Value
        End Get
        Set(value As Boolean)
            _AcceptanceCheck.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The getter casts _Project.Obj with CType; it returns Nothing while no project is attached,
    ''' and it throws InvalidCastException if the holder contains an object of another type.
    ''' </summary>
    Public Property Project As ElectricalProject
        Get
            Return CType(_Project.Obj, ElectricalProject)
        End Get
        Set(value As ElectricalProject)
            _Project.Obj = value
        End Set
    End Property
    Public Property Location1 As String
        Get
            Return _Location1.Value
        End Get
        Set(value As String)
            _Location1.Value = value
        End Set
    End Property
    Public Property Date1 As String
        Get
            Return _Date1.Value
        End Get
        Set(value As String)
            _Date1.Value = value
        End Set
    End Property
    Public Property Location2 As String
        Get
            Return _Location2.Value
        End Get
        Set(value As String)
            _Location2.Value = value
        End Set
    End Property
    Public Property Date2 As String
        Get
            Return _Date2.Value
        End Get
        Set(value As String)
            _Date2.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The list is created once and never reassigned in this class, so callers change its contents
    ''' through the reference that MeasurementFiles returns.
    ''' </summary>
    Private _MeasurementFiles As New TList(Of Instruments.MeasurementFile)
    ''' <summary>
    ''' Read-only only for the reference itself: the returned list can still be modified freely.
    ''' </summary>
    Public ReadOnly Property MeasurementFiles As TSystem.ComponentModel.ExtendedList(Of Instruments.MeasurementFile)
        Get
            Return _MeasurementFiles
        End Get
    End Property
#Region "Controls of the first protocol(polarity,visual,testing)'"
    ''' <summary>
    ''' Top-level optical checks 1 to 15; each property is a direct pass-through to its TBoolean
    ''' field with no cross-checks.
    ''' </summary>
    Public Property OpticalCheck_1 As Boolean
        Get
            Return _OpticalCheck_1.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1.Value = value
        End Set
    End Property
    Public Property OpticalCheck_2 As Boolean
        Get
            Return _OpticalCheck_2.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_2.Value = value
        End Set
    End Property
    Public Property OpticalCheck_3 As Boolean
        Get
            Return _OpticalCheck_3.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_3.Value = value
        End Set
    End Property
    Public Property OpticalCheck_4 As Boolean
        Get
            Return _OpticalCheck_4.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_4.Value = value
        End Set
    End Property
    Public Property OpticalCheck_5 As Boolean
        Get
            Return _OpticalCheck_5.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_5.Value = value
        End Set
    End Property
    Public Property OpticalCheck_6 As Boolean
        Get
            Return _OpticalCheck_6.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_6.Value = value
        End Set
    End Property
    Public Property OpticalCheck_7 As Boolean
        Get
            Return _OpticalCheck_7.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_7.Value = value
        End Set
    End Property
    Public Property OpticalCheck_8 As Boolean
        Get
            Return _OpticalCheck_8.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_8.Value = value
        End Set
    End Property
    Public Property OpticalCheck_9 As Boolean
        Get
            Return _OpticalCheck_9.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_9.Value = value
        End Set
    End Property
    Public Property OpticalCheck_10 As Boolean
        Get
            Return _OpticalCheck_10.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_10.Value = value
        End Set
    End Property
    Public Property OpticalCheck_11 As Boolean
        Get
            Return _OpticalCheck_11.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_11.Value = value
        End Set
    End Property
    Public Property OpticalCheck_12 As Boolean
        Get
            Return _OpticalCheck_12.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_12.Value = value
        End Set
    End Property
    Public Property OpticalCheck_13 As Boolean
        Get
            Return _OpticalCheck_13.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_13.Value = value
        End Set
    End Property
    Public Property OpticalCheck_14 As Boolean
        Get
            Return _OpticalCheck_14.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_14.Value = value
        End Set
    End Property
    Public Property OpticalCheck_15 As Boolean
        Get
            Return _OpticalCheck_15.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_15.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Sub-items 1.1 to 1.12 as yes/no pairs; setting one property of a pair leaves the other
    ''' unchanged.
    ''' </summary>
    Public Property OpticalCheck_1_1yes As Boolean
        Get
            Return _OpticalCheck_1_1yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_1yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_1no As Boolean
        Get
            Return _OpticalCheck_1_1no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_1no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_2yes As Boolean
        Get
            Return _OpticalCheck_1_2yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_2yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_2no As Boolean
        Get
            Return _OpticalCheck_1_2no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_2no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_3yes As Boolean
        Get
            Return _OpticalCheck_1_3yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_3yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_3no As Boolean
        Get
            Return _OpticalCheck_1_3no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_3no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_4yes As Boolean
        Get
            Return _OpticalCheck_1_4yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_4yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_4no As Boolean
        Get
            Return _OpticalCheck_1_4no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_4no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_5yes As Boolean
        Get
            Return _OpticalCheck_1_5yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_5yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_5no As Boolean
        Get
            Return _OpticalCheck_1_5no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_5no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_6yes As Boolean
        Get
            Return _OpticalCheck_1_6yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_6yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_6no As Boolean
        Get
            Return _OpticalCheck_1_6no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_6no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_7yes As Boolean
        Get
            Return _OpticalCheck_1_7yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_7yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_7no As Boolean
        Get
            Return _OpticalCheck_1_7no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_7no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_8yes As Boolean
        Get
            Return _OpticalCheck_1_8yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_8yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_8no As Boolean
        Get
            Return _OpticalCheck_1_8no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_8no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_9yes As Boolean
        Get
            Return _OpticalCheck_1_9yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_9yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_9no As Boolean
        Get
            Return _OpticalCheck_1_9no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_9no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_10yes As Boolean
        Get
            Return _OpticalCheck_1_10yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_10yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_10no As Boolean
        Get
            Return _OpticalCheck_1_10no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_10no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_11yes As Boolean
        Get
            Return _OpticalCheck_1_11yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_11yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_11no As Boolean
        Get
            Return _OpticalCheck_1_11no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_11no.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_12yes As Boolean
        Get
            Return _OpticalCheck_1_12yes.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_12yes.Value = value
        End Set
    End Property
    Public Property OpticalCheck_1_12no As Boolean
        Get
            Return _OpticalCheck_1_12no.Value
        End Get
        Set(value As Boolean)
            _OpticalCheck_1_12no.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Free-text remarks for the optical section; the field defaults to an empty string.
    ''' </summary>
    Public Property OpticalCheckRemarks As String
        Get
            Return _OpticalCheckRemarks.Value
        End Get
        Set(value As String)
            _OpticalCheckRemarks.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Top-level testing checks 1 to 6, stored independently of the 2.x yes/no pairs below.
    ''' </summary>
    Public Property TestingCheck_1 As Boolean
        Get
            Return _TestingCheck_1.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_1.Value = value
        End Set
    End Property
    Public Property TestingCheck_2 As Boolean
        Get
            Return _TestingCheck_2.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2.Value = value
        End Set
    End Property
    Public Property TestingCheck_3 As Boolean
        Get
            Return _TestingCheck_3.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_3.Value = value
        End Set
    End Property
    Public Property TestingCheck_4 As Boolean
        Get
            Return _TestingCheck_4.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_4.Value = value
        End Set
    End Property
    Public Property TestingCheck_5 As Boolean
        Get
            Return _TestingCheck_5.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_5.Value = value
        End Set
    End Property
    Public Property TestingCheck_6 As Boolean
        Get
            Return _TestingCheck_6.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_6.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Testing sub-items 2.1 to 2.6 as yes/no pairs; like the optical pairs, nothing keeps each
    ''' pair's two flags consistent.
    ''' </summary>
    Public Property TestingCheck_2_1yes As Boolean
        Get
            Return _TestingCheck_2_1yes.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_1yes.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_1no As Boolean
        Get
            Return _TestingCheck_2_1no.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_1no.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_2yes As Boolean
        Get
            Return _TestingCheck_2_2yes.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_2yes.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_2no As Boolean
        Get
            Return _TestingCheck_2_2no.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_2no.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_3yes As Boolean
        Get
            Return _TestingCheck_2_3yes.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_3yes.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_3no As Boolean
        Get
            Return _TestingCheck_2_3no.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_3no.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_4yes As Boolean
        Get
            Return _TestingCheck_2_4yes.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_4yes.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_4no As Boolean
        Get
            Return _TestingCheck_2_4no.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_4no.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_5yes As Boolean
        Get
            Return _TestingCheck_2_5yes.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_5yes.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_5no As Boolean
        Get
            Return _TestingCheck_2_5no.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_5no.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_6yes As Boolean
        Get
            Return _TestingCheck_2_6yes.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_6yes.Value = value
        End Set
    End Property
    Public Property TestingCheck_2_6no As Boolean
        Get
            Return _TestingCheck_2_6no.Value
        End Get
        Set(value As Boolean)
            _TestingCheck_2_6no.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Free-text remarks for the testing section; the field defaults to an empty string.
    ''' </summary>
    Public Property TestingCheckRemarks As String
        Get
            Return _TestingCheckRemarks.Value
        End Get
        Set(value As String)
            _TestingCheckRemarks.Value = value
        End Set
    End Property
#End Region
#Region "Διαβατήριο"
    ''' <summary>
    ''' The year is taken from the last four characters only, so any prefix is kept verbatim when
    ''' NextCheckDateCalculated builds its result.
    ''' </summary>
    Public Property LabelPasteDate As String
        Get
            Return _LabelPasteDate.Value
        End Get
        Set(value As String)
            _LabelPasteDate.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Returned as entered, with no validation, whenever NextCheckDateManuallyFlag is True.
    ''' </summary>
    Public Property NextCheckDate As String
        Get
            Return _NextCheckDate.Value
        End Get
        Set(value As String)
            _NextCheckDate.Value = value
        End Set
    End Property
    Public Property NextCheckDateManuallyFlag As Boolean
        Get
            Return _NextCheckDateManuallyFlag.Value
        End Get
        Set(value As Boolean)
            _NextCheckDateManuallyFlag.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The getter gives 1 for manual and 0 for calculated; the setter treats only exactly 1 as
    ''' manual, so 2, -1 or any other value selects the calculated date.
    ''' </summary>
    Public Property NextCheckDateManuallyOptionIndex As Integer
        Get
            Return If(NextCheckDateManuallyFlag, 1, 0)
        End Get
        Set(value As Integer)
            ' The second "=" is a comparison, so the flag receives the Boolean result of value =
            ' 1.
            NextCheckDateManuallyFlag = value = 1
        End Set
    End Property
    ''' <summary>
    ''' Applies the same year test as NextCheckDateCalculated, so it returns False exactly when that
    ''' property produces a date rather than a message; for example, "ab2050" gives year 2050 and
    ''' returns False.
    ''' </summary>
    Public ReadOnly Property IsWrongPasteDate As Boolean
        Get
            ' A blank or whitespace-only text counts as wrong before any parsing is attempted.
            If LabelPasteDate.Trim = "" Then
                Return True
            ElseIf LabelPasteDate.Length < 4 Then
                Return True
            End If
            ' Only the trailing four characters form the year; "2050ab" yields "50ab", which Val
            ' reads as 50, so that text counts as wrong.
            Dim last4 = LabelPasteDate.Substring(LabelPasteDate.Length - 4)
            Dim year = CInt(Val(last4))
            ' Valid years run from 2000 through 2099 inclusive.
            If (year >= 2000 And year < 2100) Then
                Return False
            Else
                Return True
            End If


        End Get
    End Property
    ''' <summary>
    ''' Returns either a date string or one of several fixed message strings in the same String, so
    ''' callers that need to tell the two apart should consult IsWrongPasteDate, which uses the same
    ''' rules.
    ''' </summary>
    ReadOnly Property NextCheckDateCalculated As String
        Get
            Dim Result = "Λάθος ημερομηνία επικόλλησης"
            ' The blank and short-text checks return before Project is accessed, so these two
            ' cases work even when no project is attached.
            If LabelPasteDate.Trim = "" Then
                Return "Δεν ορίστηκε ημερομηνία επικόλλησης"
            ElseIf LabelPasteDate.Length < 4 Then
                Return "Η ημερομηνία επικόλλησης έχει μήκος <4"
            End If
            Dim last4 = LabelPasteDate.Substring(LabelPasteDate.Length - 4)
            Dim year = CInt(Val(last4))
            If (year >= 2000 And year < 2100) Then
                ' Only this branch reads Project.YDE, so the project must be attached whenever the
                ' paste date carries a year from 2000 to 2099.
                Dim yearsForNextCheck = Project.YDE.HowManyYearsForNextCheck

                ' For example, paste text "ab2050" and HowManyYearsForNextCheck = 5 give 2055.
                Dim nextCheckYear = year + yearsForNextCheck
                ' nextCheckYear is an Integer converted to its decimal text, so "ab2050" becomes
                ' "ab2055" and the rest of the paste text is kept as it is.
                Result = LabelPasteDate.Replace(last4, nextCheckYear)
            ElseIf year <= 2000 Then
                Result = "Τα 4 τελευταία ψηφία σχηματίζουν έτος < 2000"
            ElseIf year > 2000 Then
                Result = "Τα 4 τελευταία ψηφία σχηματίζουν έτος < 2100"
            End If

            Return Result
        End Get
    End Property
    ''' <summary>
    ''' With the flag set, the manual text is returned even when it is empty; otherwise the
    ''' calculated string is returned, which may be a message instead of a date.
    ''' </summary>
    Public ReadOnly Property NextCheckDateFinal As String
        Get
            Return If(NextCheckDateManuallyFlag, NextCheckDate, NextCheckDateCalculated)
        End Get
    End Property
    ''' <summary>
    ''' Serves as the base date for ReInspectionAutoDate; changing it moves the automatic
    ''' re-inspection date by the same amount.
    ''' </summary>
    Public Property LabelingDate As Date
        Get
            Return _LabelingDate.Value
        End Get
        Set(value As Date)
            _LabelingDate.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Used by ReInspectionFinalDateToString only while ReInspectionManualFlag is True; the setter
    ''' does not compare it with the automatic date.
    ''' </summary>
    Public Property ReInspectionManualDate As Date
        Get
            Return _ReInspectionManualDate.Value
        End Get
        Set(value As Date)
            _ReInspectionManualDate.Value = value
        End Set
    End Property

    Public Property ReInspectionManualFlag As Boolean
        Get
            Return _ReInspectionManualFlag.Value
        End Get
        Set(value As Boolean)
            _ReInspectionManualFlag.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The same 0/1 mapping as NextCheckDateManuallyOptionIndex: only exactly 1 selects the manual
    ''' date, and any other value clears the flag.
    ''' </summary>
    Public Property ReInspectionManualOptionIndex As Integer
        Get
            Return If(ReInspectionManualFlag, 1, 0)
        End Get
        Set(value As Integer)
            ReInspectionManualFlag = value = 1
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Adds Project.YDE.EHERegularInspectionPeriod whole years to LabelingDate and keeps its time
    ''' of day; DateTime.AddYears moves 29 February to 28 February when the target year is not a
    ''' leap year.
    ''' </summary>
    ReadOnly Property ReInspectionAutoDate As Date
        Get
            Return LabelingDate.AddYears(Project.YDE.EHERegularInspectionPeriod)
        End Get
    End Property
    ReadOnly Property ReInspectionAutoDateToString As String
        Get
            ' In a custom .NET format the "/" becomes the current culture's date separator, so the
            ' output can differ between machines.
            Return ReInspectionAutoDate.ToString("dd/MM/yyyy")
        End Get
    End Property
    ReadOnly Property ReInspectionFinalDateToString As String
        Get
            ' Both branches of If are Date values, so the selection happens first and the chosen
            ' date is then formatted as day, month and four-digit year.
            Return If(ReInspectionManualFlag, ReInspectionManualDate, ReInspectionAutoDate).ToString("dd/MM/yyyy")
        End Get
    End Property
    ''' <summary>
    ''' Only builds the message text, placing the automatic date after a line break; no comparison
    ''' against ReInspectionManualDate happens in this property.
    ''' </summary>
    ReadOnly Property WrongReinspectionDate As String
        Get
            Return $"Η ημερομηνία επανελέγχου που ορίζετε πρέπει να είναι πριν την{vbNewLine} {ReInspectionAutoDateToString}"
        End Get
    End Property

End Class
End Namespace
