' Describes a reusable opening type (window, door or glazing) for thermal calculations. It holds
' its inputs in typed wrappers that carry display and range metadata, and exposes them as plain
' properties. U, gw, F_f_h and F_f_c are read through U_mode_Index: in UserDefined mode they
' return the stored value, and in FromAnalysis mode they build a fresh OpeningParameters snapshot
' with ToParameters and read the derived figure from it. Error text lives in a shared ErrorInfo,
' and Validate or CheckForErrors compare U against UMax. Only some setters raise Modified, so
' listeners see changes to those properties alone.
Option Strict On

Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.Architectural.Libraries
Imports VelmeMex.Units
Imports VelmeMex.Reflection
Imports VelmeMex.Applications
Imports VelmeMex.Localization
Imports VelmeMex.Libraries

Namespace Elements
    ''' <summary>
    ''' Equality is by guid only, through the overloaded = and &lt;&gt; operators. All error
    ''' reporting for the data-error interfaces goes through the single _errInfo instance.
    ''' </summary>
    Public Class OpeningType
        Implements IHasErrorInfo, IValidatableObject, DataTypes.ISerializable, DataTypes.IHasResources

        ''' <summary>
        ''' Chooses whether U, gw, F_f_h and F_f_c come from stored user values or are derived from
        ''' the frame and pane geometry. The _U_mode_Index default of 2 means a new instance starts
        ''' in FromAnalysis.
        ''' </summary>
        Public Enum UmodeIndex
            UserDefined = 1
            FromAnalysis = 2
        End Enum


        ''' <summary>
        ''' A new dictionary is built on every read, so a caller may change the result without
        ''' affecting anyone else. U_mode_IndexName indexes it directly, so a stored index other
        ''' than 1 or 2 throws KeyNotFoundException.
        ''' </summary>
        Public Shared ReadOnly Property UmodeIndexTranslations As Dictionary(Of UmodeIndex, String)
            Get
                Return New Dictionary(Of UmodeIndex, String) From {
                    {UmodeIndex.FromAnalysis, SimpleLocalization.L("From analysis", "Aπό ανάλυση")},
                    {UmodeIndex.UserDefined, SimpleLocalization.L("From user", "Από χρήστη")}
                }
            End Get
        End Property


        ''' <summary>
        ''' Has exactly one entry per member of UMaxOpeningsRestrictionsCategory. The localized word
        ''' is followed by a fixed, untranslated symbol suffix. The dictionary is rebuilt on each
        ''' access, like UmodeIndexTranslations.
        ''' </summary>
        Public Shared ReadOnly Property UMaxOpeningsRestrictionsCategoryTranslations As Dictionary(Of UMaxOpeningsRestrictionsCategory, String)
            Get
                Dim res As New Dictionary(Of UMaxOpeningsRestrictionsCategory, String)
                res.Add(UMaxOpeningsRestrictionsCategory.Opening_UW_max, $"{SimpleLocalization.L("Opening", "Κούφωμα")} (U,W,max)")
                res.Add(UMaxOpeningsRestrictionsCategory.Opening_UWU_max, $"{SimpleLocalization.L("Opening", "Κούφωμα")} (U,WU,max)")
                res.Add(UMaxOpeningsRestrictionsCategory.Glazing_UWG_max, $"{SimpleLocalization.L("Glazing", "Γυάλινη πρόσοψη")} (U,WG,max)")
                res.Add(UMaxOpeningsRestrictionsCategory.Glazing_UWGU_max, $"{SimpleLocalization.L("Glazing", "Γυάλινη πρόσοψη")} (U,WGU,max)")
                Return res
            End Get
        End Property

        ''' <summary>
        ''' The values are not contiguous (1, 10, 7). The constructor's Select Case handles exactly
        ''' these three, and any other integer leaves width and height at their defaults.
        ''' </summary>
        Public Enum SubType
            Window = 1
            Glazing = 10
            Door = 7
        End Enum
        Public Enum FrameMaterialType
            NotDefined = 0
            Wood = 1
            Synthetic = 2
            Metal = 3
        End Enum
        Public Enum DoorOpenType
            ''' <summary>
            ''' The trailing underscores are needed because Single and Double are Visual Basic
            ''' keywords.
            ''' </summary>
            Single_ = 1
            Double_ = 2
            Sliding = 3
        End Enum
        ''' <summary>
        ''' Only SheetsWithoutRollBox and WithRollBoxAndUsedSheets make ExteriorSheets true, and
        ''' that in turn drives MustShowU_corr.
        ''' </summary>
        Public Enum ExteriorSheetType
            None = 0
            WithRollBoxAndUnusedSheets = 1
            WithRollBoxAndUsedSheets = 2
            SheetsWithoutRollBox = 3
        End Enum

        ''' <summary>
        ''' Kατηγορία περιορισμών στη τιμή Κ.Ουδέτερης ζώνης
        ''' </summary>
        Public Enum UMaxOpeningsRestrictionsCategory
            ''' <summary>
            ''' The member names matter beyond the values. CheckForErrors uses
            ''' UmaxCategory.ToString() as a key into the localized resource info, so renaming a
            ''' member changes which message is found. _UmaxCategory defaults to 101, which is
            ''' Opening_UW_max.
            ''' </summary>
            Opening_UW_max = 101
            Opening_UWU_max = 102
            Glazing_UWG_max = 103
            Glazing_UWGU_max = 104
        End Enum

        ''' <summary>
        ''' Raised only by the setters of Code, Name, U, gw, PaneColor, PaneTransparency,
        ''' PaneThickness, FrameColor and FrameThickness. Every other setter changes state without
        ''' notifying listeners.
        ''' </summary>
        Public Event Modified(o As OpeningType, [Property] As String)
        ''' <summary>
        ''' A fresh Guid is created for each instance and serves as its identity for = and &lt;&gt;.
        ''' Assigning it through the setter makes two objects compare equal.
        ''' </summary>
        Private _guid As Guid = System.Guid.NewGuid
        Public Property guid As Guid Implements IDLibItem.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        ''' <summary>
        ''' The default of 1 is SubType.Window, which is what the parameterless constructor leaves
        ''' in place.
        ''' </summary>
        Private _Type As New TInteger(1)
        Private _DoorType As New TInteger(1, , , , , , , , , "Cat_General", SchemaInfo.PropType.Enumeration)
        Private _Category As New ObjectReference
        Private _LibraryGuid As Guid
        Private _Code As New TString("", True, , , "Cat_General")
        Private _Name As New TString("", True, , , "Cat_General")
        Private _Comments As New TString("", True, , , "Cat_General")
        ''' <summary>
        ''' The default of 101 corresponds to UMaxOpeningsRestrictionsCategory.Opening_UW_max.
        ''' </summary>
        Private _UmaxCategory As New TInteger(101, , , , , , "Type_ID", , , "Cat_General", SchemaInfo.PropType.Enumeration)
        Private _Image As New TString("", True, , , "Cat_General")

        ''' <summary>
        ''' The default of 2 is FromAnalysis, so U, gw and the frame fractions are computed until
        ''' the mode is switched to UserDefined.
        ''' </summary>
        Private _U_mode_Index As New TInteger(2, , , , , , , , , "Cat_General")

        ''' <summary>
        ''' Συντελεστής θερμοπερατότητας
        ''' </summary>
        Private _U As New TDoubleU(3.0, 1301, "Uw", "N3", 0, 100, 0.01, "U_FROM_USER", , , "Cat_ThermalProperties")
        ''' <summary>
        ''' The default of -1 disables the limit. Validate requires UMax &gt; 0 and CheckForErrors
        ''' requires UMax &gt;= 0, so -1 passes both checks silently.
        ''' </summary>
        Private _Umax As New TDoubleU(-1.0, 1301, "U", "N3", -1, , 0.1, , , , "Cat_ThermalProperties")
        Private _gw As New TDouble(0.75, "gw", "N3", 0, 10, 0.01, "U_FROM_USER", , , "Cat_ThermalProperties")
        Private _Cm As New TDoubleU(50.0, 1701, "Cm", "N2", 0, 1000, 1, "Cm_FROM_USER", , , "Cat_ThermalProperties")
        Private _SC As New TDouble(1.0, "SC", , , , , , , , "Cat_ThermalProperties")
        Private _f_f_h As New TDouble(0.3, "F,f,h", "N2", , , 0.01, "f_f_h", , , "Cat_ThermalProperties")
        Private _alpha As New TDoubleU(1.0, 2901, "α", "N2", 0, 100, 0.1, , , , "Cat_AirTightness")
        Private _NO_OF_SHEETS As New TInteger(1, , "N0", 1, 10, 1, , "1=μονοφυλλο 2=δίφυλλο..", , "Cat_AirTightness")


        ''' <summary>
        ''' Width and height default to 0. Only the parameterized constructor sets real sizes, so
        ''' ToParameters on a default-built instance describes a zero-size opening unless overrides
        ''' are passed.
        ''' </summary>
        Private _InitialWidth As New TDoubleU(0.0, 801, "W", "N2", 0, 100, 0.1, "_OPENING_W", , , "Cat_Dimensions")
        Private _InitialHeight As New TDoubleU(0.0, 801, "H", "N2", 0, 100, 0.1, "_OPENING_H", , , "Cat_Dimensions")

        Private _Ug As New TDoubleU(2.8, 1301, "Ug", "N3", 0, 100, 0.01, , , , "Cat_GlassPaneProperties")
        Private _PaneName As New TString("Δίδυμος υαλοπίνακας με διάκενο αέρα 12 mm", True, , , "Cat_GlassPaneProperties")

        ''' <summary>
        ''' Ενεργειακή διαπερατότητα υαλοπίνακα
        ''' </summary>
        Private _g_gl As New TDouble(0.8, "ggl", "N2", 0, 1, 0.01, "gn", , , "Cat_GlassPaneProperties")

        Private _Pane_Frame_psi As New TDoubleU(0.08, 1401, , "N3", 0, 100, 0.01, , , , "Cat_LinearThermalBridge")

        ''' <summary>
        ''' Aνηγμένο gtot, συμπ. βαθμών και σκίασης
        ''' </summary>
        ''' <remarks>Δεδομένα Χρηστών</remarks>
        Private _g_gl_plus_sh As New TDouble(0.8, , , , , , , , , "Cat_GlassPaneProperties")

        Private _FrameName As New TString("Μεταλλικό πλαίσιο με θερμοδιακοπή 12 mm", True, , , "Cat_FrameProperties")
        ''' <summary> Συντελεστής θερμoπερατότητας πλαισίου (W/m2Κ)</summary>
        Private _Uf As New TDoubleU(3.5, 1301, "Uf", "N3", 0, 100, 0.01, , , , "Cat_FrameProperties")
        Private _f_f_c As New TDouble(0.2, "F,f,c", "N2", , , 1, "f_f_c", , , "Cat_FrameProperties")

        Private _FrameLeft As New TDoubleU(0.1, 801, "d1", "N3", 0.005, 100, 0.005, , , , "Cat_FrameProperties")
        Private _FrameTop As New TDoubleU(0.1, 801, "d2", "N3", 0.005, 100, 0.005, , , , "Cat_FrameProperties")
        Private _FrameRight As New TDoubleU(0.1, 801, "d3", "N3", 0.005, 100, 0.005, , , , "Cat_FrameProperties")
        Private _FrameBottom As New TDoubleU(0.1, 801, "d4", "N3", 0.005, 100, 0.005, , , , "Cat_FrameProperties")

        Private _VerticalMuntinWidth As New TDoubleU(0.05, 801, "d5", "N3", 0.005, 100, 0.005, , , , "Cat_FrameProperties")
        Private _HorizontalMuntinWidth As New TDoubleU(0.05, 801, "d6", "N3", 0.005, 100, 0.005, , , , "Cat_FrameProperties")
        Private _VerticalMuntins As New TInteger(0, "N1", , 0, 100, 1, "FRAME_N1", , , "Cat_FrameProperties")
        Private _HorizontalMuntins As New TInteger(0, "N2", , 0, 100, 1, "FRAME_N2", , , "Cat_FrameProperties")

        Private _LibThermalBridgeTop As New ThermalBridge
        Private _LibThermalBridgeBase As New ThermalBridge
        Private _LibThermalBridgeSides As New ThermalBridge

        ''' <summary>
        ''' Defaults to True. The parameterized constructor sets it to False only for SubType.Door.
        ''' </summary>
        Private _HasGlassPane As New TBoolean(True, True, , "True αν έχει υαλοπίνακα, χρησιμοποιείται για την σχεδίαση στις πόρτες", "Cat_General", , "YesNo")

        Private _NoOfPanes As New TInteger(1, , , 1, 3, 1, "NoOfPanes", , , "Cat_3DModel")

        Private _PaneColor As New TColor(240, 240, 255, 244, True, , , "Cat_3DModel")
        Private _PaneTransparency As New TInteger(100, , , , , , , , , "Cat_3DModel")
        Private _PaneThickness As New TDoubleU(0.01, 801, , "N3", 0.001, 1, 0.001, , , , "Cat_3DModel")
        Private _AirSpaceThickness As New TDoubleU(0.01, 801, , "N3", 0.001, 1, 0.001, , , , "Cat_3DModel")
        Private _FrameColor As New TColor(240, 240, 255, 244, True, , , "Cat_3DModel")
        Private _FrameThickness As New TDoubleU(0.1, 801, , "N3", 0.001, 1, 0.01, , , , "Cat_3DModel")

        Private _FrameMaterial As New TInteger(FrameMaterialType.Synthetic, , , , , , , , , "Cat_3DModel")

        ''' <summary>
        ''' The doc comments on the next two fields tie shape 1 to the diameter and shape 2 to the
        ''' slope. The default of 0 uses neither field.
        ''' </summary>
        Private _Shape As New TInteger(0)
        ''' <summary>shape=1 circle: diameter </summary>
        Private _OPENING_D As New TDouble(1.0, , , 0, , , , "shape=1 circle diameter")
        ''' <summary>shape=2 triangle: slope </summary>
        Private _OPENING_slope As New TDouble(45.0, , , 0, 45, 1, , "shape=2 κλίση γωνιών τριγώνου")

        Private _DomainProperties As New TString("", True, , "Ιδιότητες του τύπου ανοίγματος που αφορούν τον συγκεκριμένο τομέα μελέτης")
        Private _ExteriorSheet As New TInteger(ExteriorSheetType.None, , , , , , , , , "Cat_ExteriorSheet")
        Private _SheetThermalResistance As New TDouble(0.16, "Rrb", "N3", 0.1, 20, 0.1, , , , "Cat_ExteriorSheet")
        Private _RollBoxU As New TDouble(1.5, "Urb", "N3", 0.1, 20, 0.1, , , , "Cat_ExteriorSheet")
        Private _RollBoxHeight As New TDouble(0.1, "Urb", "N3", 0.1, 20, 0.1, , , , "Cat_ExteriorSheet")
        ''' <summary>
        ''' Exposed through a getter with no setter, so callers can change the entries but cannot
        ''' replace the dictionary.
        ''' </summary>
        Private _FactorSettings As New TDictionary(Of String, String)

        ''' <summary>
        ''' The pane perimeter is computed rather than stored, so its schema metadata is held here
        ''' as a SchemaInfo plus a unit number instead of in a typed wrapper.
        ''' </summary>
        Private _PanePerimeterSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(0.0, , "N2", , , , "GLASS_PERIMETER", , False, "Cat_LinearThermalBridge", DataTypes.SchemaInfo.PropType.Μέγεθος)
        Private _PanePerimeterUnit As Integer = 801

        ''' <summary>
        ''' Owns all error state. SetError, SetPropertyError, Error and Item all delegate to this
        ''' instance.
        ''' </summary>
        Private _errInfo As ErrorInfo = New ErrorInfo(Me)

        ''' <summary>
        ''' Leaves every field at its declared default: Window type, zero width and height, and
        ''' empty ThermalBridge objects for the top, base and sides.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Writes Type, Code and Name straight into the wrappers, so no Modified event fires during
        ''' construction. It then applies per-subtype sizes: door 0.8 × 2.3, window 1.4 × 1.4,
        ''' glazing 1.5 × 0.6. Frame and pane names are replaced only when the arguments are
        ''' non-empty; otherwise the field defaults remain. Finally it loads the default thermal
        ''' bridge library with the given units. Sides take the "Λ-2" entry, while base and top each
        ''' take their own GetCopy of "ΑΚ-5".
        ''' </summary>
        Public Sub New(Code As String, Type As SubType, Name As String, units As Units, Optional sFrameName As String = "", Optional sPaneName As String = "")
            _Type.Value = Type
            _Code.Value = Code
            _Name.Value = Name

            Select Case Type
                Case SubType.Door
                    HasGlassPane = False
                    InitialWidth = 0.8
                    InitialHeight = 2.3
                Case SubType.Window
                    HasGlassPane = True
                    InitialWidth = 1.4
                    InitialHeight = 1.4
                Case SubType.Glazing
                    HasGlassPane = True
                    InitialWidth = 1.5
                    InitialHeight = 0.6
            End Select

            If sFrameName <> "" Then FrameName = sFrameName
            If sPaneName <> "" Then PaneName = sPaneName
            Dim [lib] As New ThermalBridges(LibraryType.Default, units)
            ThermalBridgeSides = [lib].GetThermalBridge("Λ-2").GetCopy
            ThermalBridgeBase = [lib].GetThermalBridge("ΑΚ-5").GetCopy
            ThermalBridgeTop = [lib].GetThermalBridge("ΑΚ-5").GetCopy
        End Sub

        Public Property Type As SubType
            Get
                ' Casts the stored integer straight to SubType with no range check, so an unknown
                ' number comes back as an undefined enum value.
                Return CType(_Type.Value, SubType)
            End Get
            Set(value As SubType)
                _Type.Value = value
            End Set
        End Property

        Public Property DoorType As DoorOpenType
            Get
                Return CType(_DoorType.Value, DoorOpenType)
            End Get
            Set(value As DoorOpenType)
                _DoorType.Value = value
            End Set
        End Property

        Public Property Category As Category
            Get
                ' The ObjectReference holds the object as ISerializable. CType back to Category
                ' throws InvalidCastException if something else was stored there.
                Return CType(_Category.Obj, Category)
            End Get
            Set(value As Category)
                _Category.Obj = CType(value, DataTypes.ISerializable)
            End Set
        End Property

        Public Property LibraryGuid As Guid
            Get
                Return _LibraryGuid
            End Get
            Set(value As Guid)
                _LibraryGuid = value
            End Set
        End Property

        Public Property Code As String
            Get
                Return _Code.Value
            End Get
            Set(value As String)
                _Code.Value = value
                ' One of the few setters that notifies listeners.
                RaiseEvent Modified(Me, "Code")
            End Set
        End Property

        Public ReadOnly Property CodeU As String
            Get
                ' Reads U through the mode switch, so in FromAnalysis mode this builds a full
                ' OpeningParameters snapshot. For example, code "W1" with U 2.95 gives "W1,
                ' U=2.950" followed by the unit text.
                Return $"{Code}, U={U:N3} {_U.UnitText(False, True)}"
            End Get
        End Property

        Public Property Name As String
            Get
                Return _Name.Value
            End Get
            Set(value As String)
                _Name.Value = value
                RaiseEvent Modified(Me, "Name")
            End Set
        End Property

        Public Property Comments As String
            Get
                Return _Comments.Value
            End Get
            Set(value As String)
                _Comments.Value = value
            End Set
        End Property

        Public Property Image As String
            Get
                Return _Image.Value
            End Get
            Set(value As String)
                _Image.Value = value
            End Set
        End Property

        Public Property U_mode_Index As UmodeIndex
            Get
                Return CType(_U_mode_Index.Value, UmodeIndex)
            End Get
            Set(value As UmodeIndex)
                _U_mode_Index.Value = value
            End Set
        End Property

        Public ReadOnly Property U_mode_IndexName As String
            Get
                ' Throws KeyNotFoundException when the stored mode is neither 1 nor 2.
                Return UmodeIndexTranslations(U_mode_Index)
            End Get
        End Property

        ''' <summary> ΣΥΝΤΕΛΕΣΤΗΣ ΠΕΡΑΤΟΤΗΤΑΣ ΘΕΡΜΟΤΗΤΑΣ ΠΑΡΑΘΥΡΟΥ (W/m2Κ)</summary>
        Public Property U As Double
            Get
                ' Starts at 0, so a stored mode matching neither case yields 0. UserDefined
                ' returns the stored _U value, and FromAnalysis computes Uw from the current
                ' geometry and component values.
                Dim res As Double = 0
                Select Case U_mode_Index
                    Case UmodeIndex.UserDefined
                        res = _U.Value
                    Case UmodeIndex.FromAnalysis
                        res = calculateUw()
                End Select
                Return res
            End Get
            Set(value As Double)
                ' Always writes _U, even in FromAnalysis mode. The value is then kept but not
                ' returned until the mode is switched to UserDefined.
                _U.Value = value
                RaiseEvent Modified(Me, "U")
            End Set
        End Property

        Public Property UmaxCategory As UMaxOpeningsRestrictionsCategory
            Get
                Return CType(_UmaxCategory.Value, UMaxOpeningsRestrictionsCategory)
            End Get
            Set(value As UMaxOpeningsRestrictionsCategory)
                _UmaxCategory.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Επιτρεπόμενη τιμή U (W/m²K) για κούφωμα
        ''' </summary>
        Public Property [UMax] As Double
            Get
                ' A negative value (default -1) means no limit is enforced by Validate or
                ' CheckForErrors.
                Return _Umax.Value
            End Get
            Set(value As Double)
                _Umax.Value = value
            End Set
        End Property

        Public ReadOnly Property UmaxCategoryName As String
            Get
                ' The lookup throws for any stored value outside 101 to 104.
                Return UMaxOpeningsRestrictionsCategoryTranslations(UmaxCategory)
            End Get
        End Property

        ''' <summary>
        ''' Ενεργειακή διαπερατότητα παραθυρόφυλλου
        ''' </summary>
        Public Property gw As Double
            Get
                ' Follows the same mode rule as U. In UserDefined mode it returns the stored
                ' value; otherwise it returns Gw from a new OpeningParameters.
                Return If(U_mode_Index = UmodeIndex.UserDefined, _gw.Value, calculateGw)
            End Get
            Set(value As Double)
                _gw.Value = value
                RaiseEvent Modified(Me, "gw")
            End Set
        End Property

        ''' <summary>
        ''' Ειδική θερμοχωρητικότητα παραθύρου
        ''' </summary>
        Public Property Cm As Double
            Get
                Return _Cm.Value
            End Get
            Set(value As Double)
                _Cm.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Συντελεστής ηλιακής ακτινοβολίας παραθύρου χωρίς σκίαση
        ''' </summary>
        Public Property SC As Double
            Get
                Return _SC.Value
            End Get
            Set(value As Double)
                _SC.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Συντελεστής διαπερατότητας αέρα
        ''' </summary>
        Public Property Alpha As Double
            Get
                Return _alpha.Value
            End Get
            Set(value As Double)
                _alpha.Value = value
            End Set
        End Property

        Public Property InitialWidth As Double
            Get
                Return _InitialWidth.Value
            End Get
            Set(value As Double)
                _InitialWidth.Value = value
            End Set
        End Property

        Public Property InitialHeight As Double
            Get
                Return _InitialHeight.Value
            End Get
            Set(value As Double)
                _InitialHeight.Value = value
            End Set
        End Property

        Public Property HasGlassPane As Boolean
            Get
                Return _HasGlassPane.Value
            End Get
            Set(value As Boolean)
                _HasGlassPane.Value = value
            End Set
        End Property

        Public Property G_gl As Double
            Get
                Return _g_gl.Value
            End Get
            Set(value As Double)
                _g_gl.Value = value
            End Set
        End Property

        Public Property G_gl_plus_sh As Double
            Get
                Return _g_gl_plus_sh.Value
            End Get
            Set(value As Double)
                _g_gl_plus_sh.Value = value
            End Set
        End Property

        Public Property Pane_Frame_psi As Double
            Get
                Return _Pane_Frame_psi.Value
            End Get
            Set(value As Double)
                _Pane_Frame_psi.Value = value
            End Set
        End Property

        Public ReadOnly Property F_f As Double
            Get
                ' Always computed from geometry, whatever the mode. Contrast F_f_h and F_f_c,
                ' which honour UserDefined.
                Return calculateF_F()
            End Get
        End Property

        Public Property F_f_h As Double
            Get
                ' In FromAnalysis mode this and F_f_c return the same computed Ff. The two stored
                ' values only differ in effect while in UserDefined mode.
                Return If(U_mode_Index = UmodeIndex.UserDefined, _f_f_h.Value, calculateF_F())
            End Get
            Set(value As Double)
                _f_f_h.Value = value
            End Set
        End Property

        Public Property F_f_c As Double
            Get
                ' Same rule as F_f_h: the stored _f_f_c matters only in UserDefined mode.
                Return If(U_mode_Index = UmodeIndex.UserDefined, _f_f_c.Value, calculateF_F)
            End Get
            Set(value As Double)
                _f_f_c.Value = value
            End Set
        End Property

        Public Property Shape As Integer
            Get
                ' Stored as a plain integer. Only the OPENING_D and OPENING_slope doc comments
                ' link values 1 and 2 to a shape.
                Return _Shape.Value
            End Get
            Set(value As Integer)
                _Shape.Value = value
            End Set
        End Property

        ''' <summary>shape=1 circle: diameter </summary>
        Public Property OPENING_D As Double
            Get
                Return _OPENING_D.Value
            End Get
            Set(value As Double)
                _OPENING_D.Value = value
            End Set
        End Property

        ''' <summary> shape=2 triangle: slope </summary>
        Public Property OPENING_slope As Double
            Get
                Return _OPENING_slope.Value
            End Get
            Set(value As Double)
                _OPENING_slope.Value = value
            End Set
        End Property

        ''' <summary>Ιδιότητες του τύπου ανοίγματος που αφορούν τον συγκεκριμένο τομέα μελέτης</summary>
        Public Property DomainProperties As String
            Get
                Return _DomainProperties.Value
            End Get
            Set(value As String)
                _DomainProperties.Value = value
            End Set
        End Property

        Public Property ThermalBridgeTop As ThermalBridge
            Get
                ' Returns the held object itself. Edits made through it, as ClearThermalBridges
                ' does, change this opening type's bridge.
                Return _LibThermalBridgeTop
            End Get
            Set(value As ThermalBridge)
                _LibThermalBridgeTop = value
            End Set
        End Property

        Public Property ThermalBridgeBase As ThermalBridge
            Get
                Return _LibThermalBridgeBase
            End Get
            Set(value As ThermalBridge)
                _LibThermalBridgeBase = value
            End Set
        End Property

        Public Property ThermalBridgeSides As ThermalBridge
            Get
                Return _LibThermalBridgeSides
            End Get
            Set(value As ThermalBridge)
                _LibThermalBridgeSides = value
            End Set
        End Property

        Public Property PaneName As String
            Get
                Return _PaneName.Value
            End Get
            Set(value As String)
                _PaneName.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Συντελεστής θερμoπερατότητας υαλοπίνακα (W/m2Κ)
        ''' </summary>
        Public Property Ug As Double
            Get
                Return _Ug.Value
            End Get
            Set(value As Double)
                _Ug.Value = value
            End Set
        End Property

        ''' <summary>Συντελεστής θερμoπερατότητας πλαισίου(W/m2Κ)</summary>
        Public Property Uf As Double
            Get
                Return _Uf.Value
            End Get
            Set(value As Double)
                _Uf.Value = value
            End Set
        End Property

        Public Property FrameName As String
            Get
                Return _FrameName.Value
            End Get
            Set(value As String)
                _FrameName.Value = value
            End Set
        End Property

        Public Property FrameTop As Double
            Get
                Return _FrameTop.Value
            End Get
            Set(value As Double)
                _FrameTop.Value = value
            End Set
        End Property

        Public Property FrameBottom As Double
            Get
                Return _FrameBottom.Value
            End Get
            Set(value As Double)
                _FrameBottom.Value = value
            End Set
        End Property

        Public Property FrameLeft As Double
            Get
                Return _FrameLeft.Value
            End Get
            Set(value As Double)
                _FrameLeft.Value = value
            End Set
        End Property

        Public Property FrameRight As Double
            Get
                Return _FrameRight.Value
            End Get
            Set(value As Double)
                _FrameRight.Value = value
            End Set
        End Property


        Public Property VerticalMuntins As Integer
            Get
                ' Feeds OpeningParameters.VerticalMuntins directly in ToParameters. The wrapper's
                ' declared range is 0 to 100.
                Return _VerticalMuntins.Value
            End Get
            Set(value As Integer)
                _VerticalMuntins.Value = value
            End Set
        End Property


        Public Property VerticalMuntinWidth As Double
            Get
                Return _VerticalMuntinWidth.Value
            End Get
            Set(value As Double)
                _VerticalMuntinWidth.Value = value
            End Set
        End Property

        Public Property HorizontalMuntins As Integer
            Get
                Return _HorizontalMuntins.Value
            End Get
            Set(value As Integer)
                _HorizontalMuntins.Value = value
            End Set
        End Property

        Public Property HorizontalMuntinWidth As Double
            Get
                ' ToParameters passes this value as OpeningParameters.HorizontalMuntinHeight.
                Return _HorizontalMuntinWidth.Value
            End Get
            Set(value As Double)
                _HorizontalMuntinWidth.Value = value
            End Set
        End Property

        ''' <summary> ΑΡΙΘΜΟΣ ΤΕΛΑΡΩΝ ΥΑΛΟΦΡΑΚΤΩΝ</summary>
        Public Property NoOfPanes As Integer
            Get
                Return _NoOfPanes.Value
            End Get
            Set(value As Integer)
                _NoOfPanes.Value = value
            End Set
        End Property

        Public Property PaneColor As System.Drawing.Color
            Get
                ' Converts between the TColor wrapper and System.Drawing.Color on every access.
                Return _PaneColor.SystemColor
            End Get
            Set(value As System.Drawing.Color)
                _PaneColor.SystemColor = value
                RaiseEvent Modified(Me, "PaneColor")
            End Set
        End Property

        Public Property PaneTransparency As Integer
            Get
                Return _PaneTransparency.Value
            End Get
            Set(value As Integer)
                _PaneTransparency.Value = value
                RaiseEvent Modified(Me, "PaneTransparency")
            End Set
        End Property

        Public Property PaneThickness As Double
            Get
                Return _PaneThickness.Value
            End Get
            Set(value As Double)
                _PaneThickness.Value = value
                RaiseEvent Modified(Me, "PaneThickness")
            End Set
        End Property

        Public Property AirSpaceThickness As Double
            Get
                Return _AirSpaceThickness.Value
            End Get
            Set(value As Double)
                _AirSpaceThickness.Value = value
            End Set
        End Property

        Public Property NO_OF_SHEETS As Integer
            Get
                Return _NO_OF_SHEETS.Value
            End Get
            Set(value As Integer)
                _NO_OF_SHEETS.Value = value
            End Set
        End Property

        Public Property FrameColor As System.Drawing.Color
            Get
                Return _FrameColor.SystemColor
            End Get
            Set(value As System.Drawing.Color)
                _FrameColor.SystemColor = value
                RaiseEvent Modified(Me, "FrameColor")
            End Set
        End Property

        Public Property FrameThickness As Double
            Get
                Return _FrameThickness.Value
            End Get
            Set(value As Double)
                _FrameThickness.Value = value
                RaiseEvent Modified(Me, "FrameThickness")
            End Set
        End Property

        ''' <summary>Υλικό Συμπαγούς Πλαισίου</summary>
        Public Property FrameMaterial As FrameMaterialType
            Get
                Return CType(_FrameMaterial.Value, FrameMaterialType)
            End Get
            Set(value As FrameMaterialType)
                _FrameMaterial.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Identity is by guid string. Both null gives True, and exactly one null gives False. For
        ''' example, two instances with different names but the same guid are equal, while two with
        ''' identical data but fresh guids are not.
        ''' </summary>
        Public Shared Operator =(c1 As OpeningType, c2 As OpeningType) As Boolean
            If c1 Is Nothing And c2 IsNot Nothing Then Return False
            If c1 IsNot Nothing And c2 Is Nothing Then Return False
            If c1 Is Nothing And c2 Is Nothing Then Return True
            Return c1.guid.ToString = c2.guid.ToString
        End Operator

        ''' <summary>
        ''' The exact negation of =, with the same null handling: one null gives True, both null
        ''' gives False.
        ''' </summary>
        Public Shared Operator <>(c1 As OpeningType, c2 As OpeningType) As Boolean
            If c1 Is Nothing And c2 IsNot Nothing Then Return True
            If c1 IsNot Nothing And c2 Is Nothing Then Return True
            If c1 Is Nothing And c2 Is Nothing Then Return False
            Return c1.guid.ToString <> c2.guid.ToString
        End Operator

        ''' <summary>
        ''' Builds a new snapshot on every call. A nullable override replaces width or height only
        ''' when it has a value; If(x, y) falls back to the stored value otherwise. The height
        ''' override comes first: ToParameters(2.0) with InitialWidth 1.4 gives 1.4 wide by 2.0
        ''' high. It reads no mode-dependent property (neither U, gw, nor the frame fractions), so
        ''' the U getter can call it through calculateUw without recursing.
        ''' </summary>
        Public Function ToParameters(Optional overrideHeight As Double? = Nothing, Optional overrideWidth As Double? = Nothing) As OpeningParameters
            Dim opp As New OpeningParameters With {
                .Width = If(overrideWidth, InitialWidth),
                .Height = If(overrideHeight, InitialHeight),
                .FrameLeftWidth = FrameLeft,
                .FrameBottomHeight = FrameBottom,
                .FrameRightWidth = FrameRight,
                .FrameTopHeight = FrameTop,
                .VerticalMuntins = VerticalMuntins,
                .HorizontalMuntins = HorizontalMuntins,
                .VerticalMuntinWidth = VerticalMuntinWidth,
                .HorizontalMuntinHeight = HorizontalMuntinWidth,
                .FrameU = Uf,
                .Ggl = G_gl,
                .GlassU = Ug,
                .PaneFramePsi = Pane_Frame_psi,
                .RollBoxU = RollBoxU,
                .RollBoxHeight = RollBoxHeight,
                .SheetThermalResistance = SheetThermalResistance,
                .ExteriorSheetType = ExteriorSheet
        }
            Return opp
        End Function

        ''' <summary>
        ''' Each calculate helper builds its own snapshot. Reading U, gw and F_f one after another
        ''' builds three OpeningParameters objects, so a caller needing several derived values can
        ''' call ToParameters once instead.
        ''' </summary>
        Private Function calculateUw() As Double
            Return ToParameters.Uw
        End Function

        Private Function calculateF_F() As Double
            Return ToParameters.Ff
        End Function

        Private Function calculateGw() As Double
            Return ToParameters.Gw
        End Function

        Public ReadOnly Property PanePerimeter As Double
            Get
                ' Always derived from the current geometry, whatever the U mode.
                Return calculatePanePerimeter()
            End Get
        End Property

        Private Function calculatePanePerimeter() As Double
            Return ToParameters.GlassPerimeterLength
        End Function


        ''' <summary>
        ''' Skipped entirely when Application.Current.Id is 27. Otherwise it fails only when UMax is
        ''' strictly positive and U, read through the mode switch, exceeds it. For example, UMax 2.8
        ''' with U 3.0 adds one Fail entry on "U". With the default UMax of -1 the group stays
        ''' empty.
        ''' </summary>
        Public Function Validate() As ValidationResultGroup Implements IValidatableObject.Validate
            Dim res As New ValidationResultGroup(Me)
            If Application.Current.Id <> 27 Then
                If UMax > 0.0 AndAlso U > UMax Then
                    res.Validations.Add(New ValidationResult("U", ValidationResultStatus.Fail, $"U > Umax"))
                End If

            End If
            Return res
        End Function

        Public Sub SetError(err As String) Implements IHasErrorInfo.SetError
            _errInfo.SetError(err)
        End Sub

        Public Sub SetPropertyError(propertyPath As String, err As String) Implements IHasErrorInfo.SetPropertyError
            _errInfo.SetPropertyError(propertyPath, err)
        End Sub

        Public ReadOnly Property [Error] As String Implements System.ComponentModel.IDataErrorInfo.Error
            Get
                Return _errInfo.Error
            End Get
        End Property

        Public ReadOnly Property Item(columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
            Get
                Return _errInfo(columnName)
            End Get
        End Property

        ''' <summary>
        ''' The name passed to ResourceFiles.LoadLocalizedObjectInfo in CheckForErrors to fetch the
        ''' localized U-limit messages.
        ''' </summary>
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return "Elements.OpeningType"
            End Get
        End Property

        Public Sub CheckForErrors()
            ' Clears the general and U errors first, so a message from an earlier check disappears
            ' once U drops under the limit, or when the application id is 27.
            SetError("")
            SetPropertyError(NameOf(U), "")
            Dim Info As Dictionary(Of String, String) = Localization.ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Application.Current.Language)
            If Application.Current.Id <> 27 Then
                ' Unlike Validate, this test also fires when UMax is exactly 0. The default of -1
                ' still skips it.
                If UMax >= 0.0 AndAlso U > UMax Then
                    Dim propert = UmaxCategory.ToString()
                    ' The general message is set only when the resource info contains both
                    ' "UmaxInfo" and the category member name. Without them, only the
                    ' property-level error below is recorded.
                    If Info IsNot Nothing AndAlso Info.ContainsKey(propert) AndAlso Info.ContainsKey("UmaxInfo") Then
                        Dim Urange = UmaxCategoryName
                        ' The first line merges "UmaxInfo" with the category label. The second
                        ' merges the category text with UMax formatted N3, then appends the U unit
                        ' text.
                        Me.SetError($"{StringFunctions.Merge(Info("UmaxInfo"), Urange)}{vbNewLine}{StringFunctions.Merge(Info(propert), UMax.ToString("N3"))} {_U.UnitText(False, True)}")
                    End If
                    ' Set whenever the limit is exceeded, whether or not the localized general
                    ' message was found.
                    SetPropertyError(NameOf(U), $"U > Umax")
                End If
            End If
        End Sub

        Public Overrides Function ToString() As String
            ' Reads the wrappers directly, giving for example "W1 - Window".
            Return $"{_Code.Value} - {_Name.Value}"
        End Function

        ''' <summary>
        ''' Empties the code and sets psi to 0 on the three existing bridge objects rather than
        ''' replacing them. These are exactly the fields that the Has*ThermalBridge checks test.
        ''' </summary>
        Public Sub ClearThermalBridges()
            For Each bridge In {ThermalBridgeBase, ThermalBridgeTop, ThermalBridgeSides}
                Dim ThBridge As ThermalBridge = bridge
                ThBridge.Code = String.Empty
                ThBridge.Psi = 0
            Next
        End Sub

        Public ReadOnly Property Description As String
            Get
                ' Evaluates U through the mode switch, so it may trigger a computation. Example:
                ' "W1, Window, U: 3.000".
                Return $"{Code}, {Name}, U: {U.ToString("N3")}"
            End Get
        End Property


        Public Function GetUExplanation() As String
            ' In UserDefined mode it returns only the stored value with a fixed unit. In
            ' FromAnalysis mode it delegates the explanation to a fresh OpeningParameters
            ' snapshot.
            If U_mode_Index = UmodeIndex.UserDefined Then Return $"Uw = {U.ToString("N3")} {"W/(m²·K)"}"
            Return ToParameters.Explain()
        End Function

        ''' <summary>Επιλογή ύπαρξης εξωτερικού φύλλου</summary>
        Public Property ExteriorSheet As ExteriorSheetType
            Get
                Return CType(_ExteriorSheet.Value, ExteriorSheetType)
            End Get
            Set(value As ExteriorSheetType)
                _ExteriorSheet.Value = value
            End Set
        End Property

        ''' <summary>Θερμική αντίσταση ρολού Rrb (m2K/W)</summary>
        Public Property SheetThermalResistance As Double
            Get
                Return _SheetThermalResistance.Value
            End Get
            Set(value As Double)
                _SheetThermalResistance.Value = value
            End Set
        End Property
        ''' <summary> U του εξωτερικού ρολού </summary>
        Public Property RollBoxU As Double
            Get
                Return _RollBoxU.Value
            End Get
            Set(value As Double)
                _RollBoxU.Value = value
            End Set
        End Property

        Public Property RollBoxHeight As Double
            Get
                Return _RollBoxHeight.Value
            End Get
            Set(value As Double)
                _RollBoxHeight.Value = value
            End Set
        End Property
        Public ReadOnly Property Uw_corr As Double
            Get
                ' Always computed from geometry, whatever the mode. MustShowU_corr decides when it
                ' is relevant to display.
                Return ToParameters.Uw_corr
            End Get
        End Property

        Public ReadOnly Property MustShowU_corr As Boolean
            Get
                ' True only in FromAnalysis mode, and only when ExteriorSheet is
                ' SheetsWithoutRollBox or WithRollBoxAndUsedSheets. With None or
                ' WithRollBoxAndUnusedSheets it is False.
                Return U_mode_Index = UmodeIndex.FromAnalysis AndAlso ExteriorSheets
            End Get
        End Property
        Private ReadOnly Property ExteriorSheets As Boolean
            Get
                Return ExteriorSheet = ExteriorSheetType.SheetsWithoutRollBox OrElse ExteriorSheet = ExteriorSheetType.WithRollBoxAndUsedSheets
            End Get
        End Property

        Public ReadOnly Property FactorSettings As TDictionary(Of String, String)
            Get
                ' Always returns the same instance created with the object, so changes made by one
                ' caller are seen by all.
                Return _FactorSettings
            End Get
        End Property

        Public ReadOnly Property HasThermalBridgeSettings As Boolean
            Get
                ' Requires all three psi values to be strictly positive, and does not look at the
                ' codes. For example, top 0.1, base 0.1 and sides 0 give False.
                Return ThermalBridgeBase.Psi > 0 AndAlso ThermalBridgeTop.Psi > 0 AndAlso ThermalBridgeSides.Psi > 0
            End Get
        End Property

        Public ReadOnly Property HasTopThermalBridge As Boolean
            Get
                ' Needs both a positive psi and a non-blank code. After ClearThermalBridges both
                ' conditions fail.
                Return ThermalBridgeTop.Psi > 0 AndAlso Not String.IsNullOrWhiteSpace(ThermalBridgeTop.Code)
            End Get
        End Property
        Public ReadOnly Property HasBaseThermalBridge As Boolean
            Get
                ' Same two conditions as HasTopThermalBridge, applied to the base bridge.
                Return ThermalBridgeBase.Psi > 0 AndAlso Not String.IsNullOrWhiteSpace(ThermalBridgeBase.Code)
            End Get
        End Property

        Public ReadOnly Property HasSidesThermalBridge As Boolean
            Get
                ' Same two conditions as HasTopThermalBridge, applied to the side bridge.
                Return ThermalBridgeSides.Psi > 0 AndAlso Not String.IsNullOrWhiteSpace(ThermalBridgeSides.Code)
            End Get
        End Property
    End Class
End Namespace
