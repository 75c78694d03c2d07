' Models one photovoltaic string under an MPPT node. It derives the string's electrical figures
' from a panel model and a module count, and draws the string in the inverter diagram. The panel
' model is the project-wide one from ElectricalSettings, or a per-string one when IsDifferentModel
' is set, so Model and every value derived from it need the project reference set by the project
' constructor or InitializeProject. The module count comes from the row texts of up to two linked
' PV arrays when those yield any modules, and otherwise from NoOfModulesInitial; that count feeds
' voltage, power, area, the quantities item and the drawing. Changing NoOfModulesInitial pushes
' the new kWp into the matching PVBox circuit on the parent MPPT's internal board and recalculates
' that board, while GetDiagramSketch lays out one group per filled array row, each drawn by
' DrawOneGroupOfPVModules.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes

Namespace Elements

    '''<summary>Αντίστοιχο της σειράς των ηλεκτρικού κυκλώματος</summary>
    Public Class PVString

        Inherits DistributionNode
        Implements IHasResources

#Region "Declarations"

        ''' <summary>
        ''' Holds the owning ElectricalProject; Project reads it back, and Model, PVArray1Name and
        ''' PVArray2Name dereference it.
        ''' </summary>
        <Category(3, "Κατηγορία_Στοιχεία_Ιχνογραφίας")>
        Private _project As New ObjectReference()

        ''' <summary>
        ''' Compared with the guid strings of the MPPT board's busbar elements by PVBoxCircuit; a
        ''' value matching none leaves the string without a circuit, so cable values read zero and
        ''' count changes trigger no board recalculation.
        ''' </summary>
        <Category(5, "Κατηγορία_Κυκλώματος"), DisplayName("GUID Ηλεκτρικού Κυκλώματος PVBox")>
        Private _CircuitGUID As New TString("", True, , , "")

        ''' <summary>
        ''' Fallback module count, used by NoOfModulesFinal only when the arrays supply none; the
        ''' project constructor overwrites it with NoOfModulesPerPVString from the settings.
        ''' </summary>
        <Category(5, "Κατηγορία_Κυκλώματος"), DisplayName("Αρχικός αριθμός Φωτοβολταϊκών Πάνελ")>
        Private _NoOfModulesInitial As New TInteger(20, , , Decimal.MinValue, Decimal.MaxValue, 1)

        ''' <summary>
        ''' Per-string panel model; Model returns it only while _IsDifferentModel is true, otherwise
        ''' the project-wide model is used.
        ''' </summary>
        <Category("Κατηγορία_Μοντέλο Φ/Β String")>
        Protected _Model As New ObjectReference()

        ''' <summary>
        ''' Switch between the per-string model in _Model and the project model, exposed both as a
        ''' Boolean and as a 0/1 index.
        ''' </summary>
        <DisplayName("Διαφορετικό Μοντέλο Φ/Β String"),
            Category("Κατηγορία_Μοντέλο Φ/Β String"),
            TypeConverter(GetType(YesNoBooleanConverter))>
        Private _IsDifferentModel As New TBoolean(False, True, , , "Cat_UserData", SchemaInfo.PropType.YesNo, "YesNo")

        <DisplayName("Χρώμα Φ/Β Πάνελ, στο Μοντέλο Φ/Β String"),
            Category("Κατηγορία_Εμφάνιση"),
            TypeConverter(GetType(ColorEditorColorNameConverter))>
        Protected _Color As New TColor(System.Drawing.Color.Red, True, , , "Cat_Appearance")

        ''' <summary>
        ''' Read as a percentage by AlphaBlending, which maps 0 to a fully opaque 255 and 100 to 0.
        ''' </summary>
        <Category("Κατηγορία_Εμφάνιση"),
            TypeConverter(GetType(DoubleUConverter)),
            Editor(GetType(DoubleUEditor), GetType(System.Drawing.Design.UITypeEditor)),
            DisplayName("Διαφάνεια Φ/Β Πάνελ, στο Μοντέλο Φ/Β String")>
        Protected _Transparency As New TDoubleU(90, -1, , "N0", 0, 100, 10D, , , True, "Cat_Appearance")

        ''' <summary>
        ''' GUID string of the first PV array; while it is empty, its three row fields are ignored
        ''' by NoOfModulesFromPVArrays and GetDiagramSketch even if filled.
        ''' </summary>
        <DisplayName("Φ/Β Σειρά 1 --> GUID"), Category("Κατηγορία_Φωτοβολταϊκές Συστοιχίες")>
        Private _PVArray1GUID As New TString("", True, , , "")

        ''' <summary>
        ''' Row texts are passed to IntegerRange.Spread; the number of entries it yields is the
        ''' row's module count, and its first and last entries become the labels of the drawn group.
        ''' </summary>
        <DisplayName("Φ/Β Σειρά 1 --> Γραμμή 1 --> Φ/Β Πάνελ"), Category("Κατηγορία_Φωτοβολταϊκές Συστοιχίες")>
        Private _PVArray1Row1ModuleNos As New TString("", True, , , "Cat_ModuleNos")

        <DisplayName("Φ/Β Σειρά 1 --> Γραμμή 2 --> Φ/Β Πάνελ"), Category("Κατηγορία_Φωτοβολταϊκές Συστοιχίες")>
        Private _PVArray1Row2ModuleNos As New TString("", True, , , "Cat_ModuleNos")

        <DisplayName("Φ/Β Σειρά 1 --> Γραμμή 3 --> Φ/Β Πάνελ"), Category("Κατηγορία_Φωτοβολταϊκές Συστοιχίες")>
        Private _PVArray1Row3ModuleNos As New TString("", True, , , "Cat_ModuleNos")

        ''' <summary>
        ''' Second array, handled like the first; its rows use the same 1/2/3 row prefixes in module
        ''' labels, so labels do not show which array they belong to.
        ''' </summary>
        <DisplayName("Φ/Β Σειρά 2 --> GUID"), Category("Κατηγορία_Φωτοβολταϊκές Συστοιχίες")>
        Private _PVArray2GUID As New TString("", True, , , "")

        <DisplayName("Φ/Β Σειρά 2 --> Γραμμή 1 --> Φ/Β Πάνελ"), Category("Κατηγορία_Φωτοβολταϊκές Συστοιχίες")>
        Private _PVArray2Row1ModuleNos As New TString("", True, , , "Cat_ModuleNos")

        <DisplayName("Φ/Β Σειρά 2 --> Γραμμή 2 --> Φ/Β Πάνελ"), Category("Κατηγορία_Φωτοβολταϊκές Συστοιχίες")>
        Private _PVArray2Row2ModuleNos As New TString("", True, , , "Cat_ModuleNos")

        <DisplayName("Φ/Β Σειρά 2 --> Γραμμή 3 --> Φ/Β Πάνελ"), Category("Κατηγορία_Φωτοβολταϊκές Συστοιχίες")>
        Private _PVArray2Row3ModuleNos As New TString("", True, , , "Cat_ModuleNos")

        Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N2", Decimal.MinValue, Decimal.MaxValue, 1, , , False, "Cat_Model", , False)

        Private _CableLengthSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N2", Decimal.MinValue, Decimal.MaxValue, 1, , , False, , , False)

        Private _CableDuVoltsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N2", Decimal.MinValue, Decimal.MaxValue, 1, , , False, , , False)

        Private _CableDuSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N2", Decimal.MinValue, Decimal.MaxValue, 1, , , False, , , False)

        Private _CablePowerLossPercentSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N2", Decimal.MinValue, Decimal.MaxValue, 1, , , False, , , False)

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Public parameterless constructor as XmlSerializer requires; an object made this way has
        ''' no project until InitializeProject runs, and Model fails before that while the
        ''' per-string switch is off.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>Νέο Αντικείμενο</summary>
        Public Sub New(project As ElectricalProject, Optional Floor As VelmeMex.Architectural.Elements.Floor = Nothing, Optional Code As String = "", Optional Name As String = "")
            MyBase.New(project.ElectricalSettings, Floor, Name)
            Initialize(project.ElectricalSettings)
            Phases = 0 'Μονοφασικό
            ShortName = Code
            Me.Name = Name
            ' Goes through the property setter, so the board recalculation runs if a PVBox circuit
            ' is already reachable through a parent MPPT; _project is assigned only afterwards.
            NoOfModulesInitial = project.ElectricalSettings.NoOfModulesPerPVString
            _project.Obj = project
        End Sub

        ''' <summary>
        ''' Attaches a project to an object built without one; it must run before Model, the array
        ''' names or any value derived from Model are read.
        ''' </summary>
        Public Sub InitializeProject(project As ElectricalProject)
            Initialize(project.ElectricalSettings)
            _project.Obj = project
        End Sub

        Public Overrides Sub Initialize(Settings As Settings)
            MyBase.Initialize(Settings)
        End Sub

#End Region

#Region "Functions and Methods"

        ''' <summary>Ο προσδιορισμός του πόρου για το συγκεκριμένο αντικείμενο</summary>
        Public ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
            Get
                Return "Electrical.Elements.PVString"
            End Get
        End Property

#End Region

#Region "Properties"

        <XmlIgnore>
        Public Property IsDifferentModel As Boolean
            Get
                Return _IsDifferentModel.Value
            End Get
            Set
                _IsDifferentModel.Value = Value
            End Set
        End Property

        <XmlIgnore>
        Public Property IsDifferentModelIndex As Integer
            Get
                ' Maps the flag to 1 or 0; the setter treats only 1 as true, so 2 or -1 both
                ' switch the per-string model off.
                Return If(IsDifferentModel, 1, 0)
            End Get
            Set
                IsDifferentModel = Value = 1
            End Set
        End Property

        <XmlIgnore>
        Public ReadOnly Property GetEstimateOfQuantitiesItem As List(Of EstimateOfQuantities.Item)
            Get
                If Model IsNot Nothing Then
                    ' One item per string: the model's table name and model name as description,
                    ' the panel's STC wattage as text such as "400 Wp", and NoOfModulesFinal as
                    ' quantity.
                    Dim e1 As New EstimateOfQuantities.Item("", $"{Model.Table.Name}, {Model.Name}", $"{P_MPP_STC:N0} Wp", NoOfModulesFinal, -1, "", Model, Model.CatalogueNo)
                    Return New List(Of EstimateOfQuantities.Item) From {e1}
                Else
                    ' Without a model an empty list is returned rather than Nothing, so callers
                    ' can always enumerate the result.
                    Return New List(Of EstimateOfQuantities.Item)
                End If
            End Get
        End Property

        ''' <summary>Το μοντέλο του Φ/Β String (Αφορά ένα πολυμεγέθες)</summary>
        <XmlIgnore>
        Public Property Model As Products.PVModuleModel
            Get
                ' The project model is returned whenever the per-string switch is off, even if
                ' _Model holds a value; this path dereferences Project, so the project must be
                ' attached first.
                If _Model Is Nothing Or Not IsDifferentModel Then
                    Return Project.ElectricalSettings.PVModuleModel
                End If
                Return _Model.Obj
            End Get
            Set(value As Products.PVModuleModel)
                ' Stores the model regardless of IsDifferentModel; it only takes effect once that
                ' switch is set.
                _Model.Obj = value
            End Set
        End Property

        ''' <summary>ID Ηλεκτρικού Κυκλώματος PVBox</summary>
        <XmlIgnore>
        Public Property CircuitGUID As String
            Get
                Return _CircuitGUID.Value
            End Get
            Set(value As String)
                _CircuitGUID.Value = value
            End Set
        End Property

        ''' <summary>Αρχικός αριθμός Φωτοβολταϊκών Πάνελ</summary>
        <XmlIgnore>
        Public Property NoOfModulesInitial As Integer
            Get
                ' Absolute value, so a stored -20 reads as 20.
                Return System.Math.Abs(_NoOfModulesInitial.Value)
            End Get
            Set(value As Integer)
                _NoOfModulesInitial.Value = value

                'Ενημερωση Ισχυος
                If PVBoxCircuit IsNot Nothing Then
                    ' kWp is computed from NoOfModulesFinal, so when the arrays already supply
                    ' modules a new initial count leaves the load written here unchanged.
                    PVBoxCircuit.Load.kW = kWp 'Ενημερώνει το κύκλωμα PVBox στο ΜΠΠΤ
                    ' After the load changes, the board is recalculated in this sequence: kW and
                    ' incomer cable, then circuits, then materials.
                    MPPT.InternalPinakas.CalculatekWAndIncomerCable(False)
                    MPPT.InternalPinakas.CalculateCircuits(True)
                    MPPT.InternalPinakas.CalculateMaterials()
                End If
            End Set
        End Property

        ''' <summary>Χρώμα Φ/Β Πάνελ, στο Μοντέλο Φ/Β String</summary>
        <XmlIgnore>
        Public Property Color As System.Drawing.Color
            Get
                Return _Color.SystemColor
            End Get
            Set(value As System.Drawing.Color)
                _Color.SystemColor = value
            End Set
        End Property

        ''' <summary>Διαφάνεια Φ/Β Πάνελ, στο Μοντέλο Φ/Β String</summary>
        <XmlIgnore>
        Public ReadOnly Property AlphaBlending As Byte
            Get
                ' Converts the percentage to an alpha byte: 90 gives 255 − 229.5 = 25.5, which
                ' CByte rounds to 26; 0 gives 255 and 100 gives 0.
                Return CByte(255 - (Transparency * 255 / 100))
            End Get
        End Property

        ''' <summary>Διαφάνεια Φ/Β Πάνελ, στο Μοντέλο Φ/Β String</summary>
        <XmlIgnore>
        Public Property Transparency As Double
            Get
                Return _Transparency.Value
            End Get
            Set(value As Double)
                _Transparency.Value = value
            End Set
        End Property

        ''' <summary>Συνολική Τάση Φ/Β Γεννήτριας στο Σημείο Μέγιστης Ισχύος (U)</summary>
        <XmlIgnore>
        Public ReadOnly Property Ump As Double
            Get
                ' Module voltages add up along the string: 20 modules at 40 V give 800 V.
                Return NoOfModulesFinal * U_MPP_STC
            End Get
        End Property

        ''' <summary>Εμπιπτόμενη επιφάνεια</summary>
        <XmlIgnore>
        Public ReadOnly Property Area As Double
            Get
                If Model IsNot Nothing Then
                    ' Width and height are each divided by 1000 before multiplying; 20 modules of
                    ' 1000 by 2000 give 20 × 1 × 2 = 40.
                    Return NoOfModulesFinal * (Model.PVModuleTable.Width / 1000) * (Model.PVModuleTable.Height / 1000)
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>Συνολική Ηλεκτρική Ισχύς Φ/Β Γεννήτριας σε kWp στο Σημείο Μέγιστης Ισχύος (U)</summary>
        <XmlIgnore>
        Public ReadOnly Property kWp As Double
            Get
                ' STC watts per module divided by 1000, times the module count: 20 × 400 W gives 8
                ' kWp.
                Return NoOfModulesFinal * (P_MPP_STC / 1000)
            End Get
        End Property

        ''' <summary>Συνολικό Ρεύμα της Φ/Β Γεννήτριας στο Σημείο Μέγιστης Ισχύος (Α)</summary>
        <XmlIgnore>
        Public ReadOnly Property Imp As Double
            Get
                ' Current is not multiplied by the count: it is the single-module value, or 0 for
                ' a string with no modules.
                If NoOfModulesFinal = 0 Then Return 0
                Return I_MPP_STC
            End Get
        End Property

        ''' <summary>Επιστρέφει το 1ο Module Nο</summary>
        <XmlIgnore>
        Public ReadOnly Property FirstModuleNo As String
            Get
                'ΠΣ1 --> Γραμμή 1
                If PVArray1Row1ModuleNos <> "" Then
                    ' Only the first non-empty row text is examined, in the sequence array 1 rows
                    ' 1 to 3, then array 2 rows 1 to 3; if that text yields no entries, the result
                    ' is "?" and later rows are not tried.
                    Dim l1 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row1ModuleNos)
                    If l1.Count > 0 Then
                        Return $"1.{l1(0)}"
                    End If
                ElseIf PVArray1Row2ModuleNos <> "" Then
                    Dim l2 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row2ModuleNos)
                    If l2.Count > 0 Then
                        Return $"2.{l2(0)}"
                    End If
                ElseIf PVArray1Row3ModuleNos <> "" Then
                    Dim l3 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row3ModuleNos)
                    If l3.Count > 0 Then
                        Return $"3.{l3(0)}"
                    End If
                ElseIf PVArray2Row1ModuleNos <> "" Then
                    ' The prefix is the row number, so array 2 row 1 starting at 7 gives "1.7",
                    ' the same form as array 1 row 1.
                    Dim l4 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row1ModuleNos)
                    If l4.Count > 0 Then
                        Return $"1.{l4(0)}"
                    End If
                ElseIf PVArray2Row2ModuleNos <> "" Then
                    Dim l5 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row2ModuleNos)
                    If l5.Count > 0 Then
                        Return $"2.{l5(0)}"
                    End If
                ElseIf PVArray2Row3ModuleNos <> "" Then
                    Dim l6 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row3ModuleNos)
                    If l6.Count > 0 Then
                        Return $"3.{l6(0)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        ''' <summary>
        ''' Row-specific label for the drawing: the row prefix, then the first Spread entry, or "?"
        ''' when the text is empty or yields nothing.
        ''' </summary>
        <XmlIgnore>
        Public ReadOnly Property PVArray1Row1FirstModuleNo As String
            Get
                'ΠΣ1 --> Γραμμή 1
                If PVArray1Row1ModuleNos <> "" Then
                    Dim l1 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row1ModuleNos)
                    If l1.Count > 0 Then
                        Return $"1.{l1(0)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray1Row2FirstModuleNo As String
            Get
                'ΠΣ1 --> Γραμμή 2
                If PVArray1Row2ModuleNos <> "" Then
                    Dim l2 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row2ModuleNos)
                    If l2.Count > 0 Then
                        Return $"2.{l2(0)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray1Row3FirstModuleNo As String
            Get
                'ΠΣ1 --> Γραμμή 3
                If PVArray1Row3ModuleNos <> "" Then
                    Dim l3 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row3ModuleNos)
                    If l3.Count > 0 Then
                        Return $"3.{l3(0)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray2Row1FirstModuleNo As String
            Get
                'ΠΣ2 --> Γραμμή 1
                If PVArray2Row1ModuleNos <> "" Then
                    Dim l4 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row1ModuleNos)
                    If l4.Count > 0 Then
                        Return $"1.{l4(0)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray2Row2FirstModuleNo As String
            Get
                'ΠΣ2 --> Γραμμή 2
                If PVArray2Row2ModuleNos <> "" Then
                    Dim l5 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row2ModuleNos)
                    If l5.Count > 0 Then
                        Return $"2.{l5(0)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray2Row3FirstModuleNo As String
            Get
                'ΠΣ2 --> Γραμμή 3
                If PVArray2Row3ModuleNos <> "" Then
                    Dim l6 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row3ModuleNos)
                    If l6.Count > 0 Then
                        Return $"3.{l6(0)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        ''' <summary>
        ''' Like the first-module labels but takes the final entry, so a row whose entries run from
        ''' 1 to 10 gives "1.10".
        ''' </summary>
        <XmlIgnore>
        Public ReadOnly Property PVArray1Row1LastModuleNo As String
            Get
                'ΠΣ1 --> Γραμμή 1
                If PVArray1Row1ModuleNos <> "" Then
                    Dim l1 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row1ModuleNos)
                    If l1.Count > 0 Then
                        Return $"1.{l1(l1.Count - 1)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray1Row2LastModuleNo As String
            Get
                'ΠΣ1 --> Γραμμή 2
                If PVArray1Row2ModuleNos <> "" Then
                    Dim l2 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row2ModuleNos)
                    If l2.Count > 0 Then
                        Return $"2.{l2(l2.Count - 1)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray1Row3LastModuleNo As String
            Get
                'ΠΣ1 --> Γραμμή 3
                If PVArray1Row3ModuleNos <> "" Then
                    Dim l3 = VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row3ModuleNos)
                    If l3.Count > 0 Then
                        Return $"3.{l3(l3.Count - 1)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray2Row1LastModuleNo As String
            Get
                'ΠΣ2 --> Γραμμή 1
                If PVArray2Row1ModuleNos <> "" Then
                    Dim l4 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row1ModuleNos)
                    If l4.Count > 0 Then
                        Return $"1.{l4(l4.Count - 1)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray2Row2LastModuleNo As String
            Get
                'ΠΣ2 --> Γραμμή 2
                If PVArray2Row2ModuleNos <> "" Then
                    Dim l5 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row2ModuleNos)
                    If l5.Count > 0 Then
                        Return $"2.{l5(l5.Count - 1)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray2Row3LastModuleNo As String
            Get
                'ΠΣ2 --> Γραμμή 3
                If PVArray2Row3ModuleNos <> "" Then
                    Dim l6 = VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row3ModuleNos)
                    If l6.Count > 0 Then
                        Return $"3.{l6(l6.Count - 1)}"
                    End If
                End If
                Return "?"
            End Get
        End Property

        ''' <summary>Επιστρέφει το όνομα του Inverter</summary>
        <XmlIgnore>
        Public ReadOnly Property InverterName As String
            Get
                ' Walks two levels up the node tree and throws if the parent or grandparent is
                ' missing.
                Return ParentNode.ParentNode.ShortName 'PVString --> MPPT --> Inverter
            End Get
        End Property

        ''' <summary>Επιστρέφει το όνομα του MPPT</summary>
        <XmlIgnore>
        Public ReadOnly Property MPPTName As String
            Get
                Return ParentNode.ShortName 'PVString --> MPPT
            End Get
        End Property

        ''' <summary>
        ''' The GUID and row-text properties carry no XmlIgnore, unlike most properties here, so
        ''' XmlSerializer writes them.
        ''' </summary>
        Public Property PVArray1GUID As String
            Get
                Return _PVArray1GUID.Value
            End Get
            Set(value As String)
                _PVArray1GUID.Value = value
            End Set
        End Property
        Public Property PVArray1Row1ModuleNos As String
            Get
                Return _PVArray1Row1ModuleNos.Value
            End Get
            Set(value As String)
                _PVArray1Row1ModuleNos.Value = value
            End Set
        End Property
        Public Property PVArray1Row2ModuleNos As String
            Get
                Return _PVArray1Row2ModuleNos.Value
            End Get
            Set(value As String)
                _PVArray1Row2ModuleNos.Value = value
            End Set
        End Property
        Public Property PVArray1Row3ModuleNos As String
            Get
                Return _PVArray1Row3ModuleNos.Value
            End Get
            Set(value As String)
                _PVArray1Row3ModuleNos.Value = value
            End Set
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray1Name As String
            Get
                ' No GUID gives an empty name; a GUID that matches no array of the project gives
                ' the fixed not-found text.
                If PVArray1GUID = "" Then Return ""
                Dim Ret As String = "PV Array Not Found !!!"
                ' ForEach visits every array without stopping, so if several share the GUID
                ' string, the last one's name wins; this needs Project to be set.
                Project.GetBuildingPVArrays.ToList.ForEach(Sub(pva As PVArray_Symbol)
                                                               If pva.Guid.ToString = PVArray1GUID Then
                                                                   Ret = pva.Name
                                                               End If
                                                           End Sub)
                Return Ret
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property IsPartOfPVArray As Boolean
            Get
                ' True when either array link is set, even if its rows are empty.
                Return PVArray1GUID <> "" Or PVArray2GUID <> ""
            End Get
        End Property

        Public ReadOnly Property NoOfModulesFromPVArrays As Integer
            Get
                Dim Ret As Integer
                ' Rows count only when their array's GUID is set: array 1 rows yielding 10 and 8
                ' entries, plus array 2 with an empty GUID, give 18 however array 2's rows are
                ' filled.
                If PVArray1GUID <> "" Then Ret += VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row1ModuleNos).Count + VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row2ModuleNos).Count + VelmeMex.TSystem.IntegerRange.Spread(PVArray1Row3ModuleNos).Count
                If PVArray2GUID <> "" Then Ret += VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row1ModuleNos).Count + VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row2ModuleNos).Count + VelmeMex.TSystem.IntegerRange.Spread(PVArray2Row3ModuleNos).Count
                Return Ret
            End Get
        End Property

        <XmlIgnore>
        Private ReadOnly Property Project As ElectricalProject
            Get
                ' Nothing until the project constructor or InitializeProject has run.
                Return _project.Obj
            End Get
        End Property

        Public Property PVArray2GUID As String
            Get
                Return _PVArray2GUID.Value
            End Get
            Set(value As String)
                _PVArray2GUID.Value = value
            End Set
        End Property
        Public Property PVArray2Row1ModuleNos As String
            Get
                Return _PVArray2Row1ModuleNos.Value
            End Get
            Set(value As String)
                _PVArray2Row1ModuleNos.Value = value
            End Set
        End Property
        Public Property PVArray2Row2ModuleNos As String
            Get
                Return _PVArray2Row2ModuleNos.Value
            End Get
            Set(value As String)
                _PVArray2Row2ModuleNos.Value = value
            End Set
        End Property
        Public Property PVArray2Row3ModuleNos As String
            Get
                Return _PVArray2Row3ModuleNos.Value
            End Get
            Set(value As String)
                _PVArray2Row3ModuleNos.Value = value
            End Set
        End Property

        <XmlIgnore>
        Public ReadOnly Property PVArray2Name As String
            Get
                ' Same lookup as PVArray1Name, against the second array's GUID.
                If PVArray2GUID = "" Then Return ""
                Dim Ret As String = "PV Array Not Found !!!"
                Project.GetBuildingPVArrays.ToList.ForEach(Sub(pva As PVArray_Symbol)
                                                               If pva.Guid.ToString = PVArray2GUID Then
                                                                   Ret = pva.Name
                                                               End If
                                                           End Sub)
                Return Ret
            End Get
        End Property

        <XmlIgnore>
        Public Overrides ReadOnly Property ObjectTypeName As String
            Get
                ' SimpleLocalization picks between the English and Greek texts.
                Return SimpleLocalization.L("String of Photovoltaic Modules (P/V String)", "Σειρά Φωτοβολταϊκών στοιχείων (Φ/Β σειρά)")
            End Get
        End Property

        <XmlIgnore>
        Public Overrides ReadOnly Property NameWithData As String
            Get
                ' For 20 modules of 40 V, 10 A and 400 W this gives "<ShortName>, 800 V DC, 10.0 A
                ' DC, 8.00 kWp".
                Return $"{ShortName}, {Ump:N0} V DC, {Imp:N1} A DC, {kWp:N2} kWp"
            End Get
        End Property

        ''' <summary>Επιστρέφει τις πληροφορίες που απαιτούνται για την πρόταση μελέτης Φ/Β Συστήματος</summary>
        <XmlIgnore>
        Public Overrides ReadOnly Property NameWithDataAndCable As String
            Get
                ' Same text as NameWithData; no cable details are added here.
                Return NameWithData
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return $"{ShortName}, {Name}"
        End Function

        <XmlIgnore>
        Public ReadOnly Property MPPT As MPPT
            Get
                ' CType on a reference gives Nothing for a missing parent but throws
                ' InvalidCastException when the parent is a different node type.
                Dim m1 = CType(ParentNode, MPPT)
                If m1 IsNot Nothing Then
                    Return m1
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>Το κύκλωμα PVBox ή Nothing αν δεν υπάρχει ο σύνδεσμος Ηλεκτρικού Κυκλώματος PVBox (CircuitGUID)</summary>
        <XmlIgnore>
        Public ReadOnly Property PVBoxCircuit As Circuit
            Get
                If MPPT IsNot Nothing Then
                    ' Linear scan on every access that returns the first busbar element whose guid
                    ' string equals CircuitGUID; each Cable* property below calls this twice, once
                    ' to test and once to read.
                    For Each bbelem In MPPT.InternalPinakas.MainBusbar.BusBarElements
                        If bbelem.guid.ToString = CircuitGUID Then
                            Return bbelem
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property CableForm As String
            Get
                ' Without a matching circuit the form is empty and the numeric cable values below
                ' are 0.
                If PVBoxCircuit IsNot Nothing Then Return PVBoxCircuit.Cable.Form
                Return ""
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property CableLength As Double
            Get
                If PVBoxCircuit IsNot Nothing Then Return PVBoxCircuit.Cable.Length
                Return 0
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property CableDuVolts As Double
            Get
                If PVBoxCircuit IsNot Nothing Then Return PVBoxCircuit.Cable.DUVolts
                Return 0
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property CableDu As Double
            Get
                If PVBoxCircuit IsNot Nothing Then Return PVBoxCircuit.Cable.DU
                Return 0
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property CablePowerLossPercent As Double
            Get
                If PVBoxCircuit IsNot Nothing Then Return PVBoxCircuit.Cable.PowerLossPercent
                Return 0
            End Get
        End Property

        Public ReadOnly Property NoOfModulesFinal As Integer
            Get
                ' Array rows take precedence when they yield any module, so 18 from the arrays is
                ' used even if the initial count is 20; otherwise the initial count is used.
                Return If(NoOfModulesFromPVArrays > 0, NoOfModulesFromPVArrays, NoOfModulesInitial)
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property FullShortName As String
            Get
                ' Inverter, MPPT and string short names joined by dots, such as "INV1.M2.S3"; both
                ' ancestors must exist.
                Return $"{ParentNode.ParentNode.ShortName}.{ParentNode.ShortName}.{ShortName}"
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property ModelName As String
            Get
                ' "??" is shown when no model resolves or its name is Nothing.
                Return If(Model?.Name, "??")
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property ModelFamily As String
            Get
                Return If(Model?.Table.Name, "??")
            End Get
        End Property

        ''' <summary>Ονομαστική ισχύς του Φ/Β πάνελ: σε STC</summary>
        <XmlIgnore>
        Public ReadOnly Property P_MPP_STC As Double
            Get
                ' These pass-through panel values fall back to 0 when no model resolves; they are
                ' per module, not multiplied by the count.
                Return If(Model?.P_MPP_STC, 0)
            End Get
        End Property

        ''' <summary>Ονομαστική ισχύς του Φ/Β πάνελ: σε NOCT</summary>
        <XmlIgnore>
        Public ReadOnly Property P_MPP_NOCT As Double
            Get
                Return If(Model?.P_MPP_NOCT, 0)
            End Get
        End Property

        ''' <summary>Ονομαστική τάση του Φ/Β πάνελ: σε STC</summary>
        <XmlIgnore>
        Public ReadOnly Property U_MPP_STC As Double
            Get
                Return If(Model?.U_MPP_STC, 0)
            End Get
        End Property

        ''' <summary>Ονομαστική τάση του Φ/Β πάνελ: σε NOCT</summary>
        <XmlIgnore>
        Public ReadOnly Property U_MPP_noct As Double
            Get
                Return If(Model?.U_MPP_NOCT, 0)
            End Get
        End Property

        ''' <summary>Ονομαστική Τάση ανοικτού κυκλώματος (Uoc): ΣΤΟ STC (1000W, 25ºC, AM 1.5)</summary>
        <XmlIgnore>
        Public ReadOnly Property U_oc_STC As Double
            Get
                Return If(Model?.U_oc_STC, 0)
            End Get
        End Property

        ''' <summary>Ονομαστική Τάση ανοικτού κυκλώματος (Uoc): ΣΤΟ NOCT (NOCT)</summary>
        <XmlIgnore>
        Public ReadOnly Property U_oc_NOCT As Double
            Get
                Return If(Model?.U_oc_NOCT, 0)
            End Get
        End Property

        ''' <summary>Ονομαστικό ηλεκτρικό ρεύμα: στο Pmpp μέγιστης ισχύος (Impp) : σε STC</summary>
        <XmlIgnore>
        Public ReadOnly Property I_MPP_STC As Double
            Get
                Return If(Model?.I_MPP_STC, 0)
            End Get
        End Property

        ''' <summary>Ονομαστικό ηλεκτρικό ρεύμα: στο Pmpp μέγιστης ισχύος (Impp) : σε NOCT</summary>
        <XmlIgnore>
        Public ReadOnly Property I_MPP_noct As Double
            Get
                Return If(Model IsNot Nothing, Model.I_MPP_NOCT, 0)
            End Get
        End Property

        ''' <summary>Ονομαστικό ηλεκτρικό ρεύμα σε κατάσταση βραχυκυκλώματος (Isc): σε STC</summary>
        <XmlIgnore>
        Public ReadOnly Property I_sc_STC As Double
            Get
                ' Zero modules gives 0 short-circuit current, as Imp does; the other pass-through
                ' values ignore the count.
                If NoOfModulesFinal = 0 Then Return 0
                Return If(Model?.I_sc_STC, 0)
            End Get
        End Property

        ''' <summary>Ονομαστικό ηλεκτρικό ρεύμα σε κατάσταση βραχυκυκλώματος (Isc): σε NOCT</summary>
        <XmlIgnore>
        Public ReadOnly Property I_sc_noct As Double
            Get
                Return If(Model?.I_sc_NOCT, 0)
            End Get
        End Property

        ''' <summary>Ποσοστό Ενεργειακής Απόδοσης της Φ/Β Συστοιχίας, σε STC</summary>
        <XmlIgnore>
        Public ReadOnly Property Efficiency_STC As Double
            Get
                Return If(Model?.Efficiency_STC, 0)
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property Dimensions As String
            Get
                Return If(Model?.Dimensions, "")
            End Get
        End Property

        <XmlIgnore>
        Public ReadOnly Property Cellmaterial As String
            Get
                Return If(Model?.CellMaterial, "")
            End Get
        End Property

        ''' <summary>Σκαρίφημα σχεδίασης του Αντικειμένου στο Διάγραμμα Φωτοβολταϊκού Σταθμού</summary>
        Public Function GetDiagramSketch(Document As VelmeMex.Drawings.Document, p0 As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings) As VelmeMex.Drawings.FiguresGroup
            ' Figures group owned by this string; each drawn row group's figures are appended to
            ' it.
            Dim FG As New VelmeMex.Drawings.FiguresGroup(Me)
            If PVArray1GUID = "" And PVArray2GUID = "" Then
                ' Without array links, one group is drawn with "???" as array name, "1" as first
                ' label and the initial count as last; NoOfModulesFinal equals that count here
                ' because no array rows are counted.
                FG.AddFigures(DrawOneGroupOfPVModules(Document, True, p0, IDS, "???", "1", NoOfModulesInitial.ToString))
            Else
                ' Only the first group drawn gets the name and model caption; each later group
                ' gets connector lines back to the group before it.
                Dim IsFirstGroup As Boolean = True

                'Πίνακας 1 --> Ομάδα 1
                If PVArray1GUID <> "" Then
                    ' A row is drawn only if its array's GUID is set and its text is non-empty;
                    ' rows of an unlinked array are skipped even when filled.
                    If PVArray1Row1ModuleNos <> "" Then
                        FG.AddFigures(DrawOneGroupOfPVModules(Document, IsFirstGroup, p0, IDS, PVArray1Name, PVArray1Row1FirstModuleNo, PVArray1Row1LastModuleNo))
                        ' Moves the local origin right by one group width plus gap: with module
                        ' width 10, Dx1 5 and Dx2 8, the next group starts 33 further right;
                        ' DrawOneGroupOfPVModules relies on this step so that its connectors meet
                        ' the previous group's p4 and p8.
                        p0 = p0.Polar(0, 2 * IDS.ModuleWidth + IDS.DistanceDx1 + IDS.DistanceDx2)
                        IsFirstGroup = False
                    End If

                    If PVArray1Row2ModuleNos <> "" Then
                        FG.AddFigures(DrawOneGroupOfPVModules(Document, IsFirstGroup, p0, IDS, PVArray1Name, PVArray1Row2FirstModuleNo, PVArray1Row2LastModuleNo))
                        p0 = p0.Polar(0, 2 * IDS.ModuleWidth + IDS.DistanceDx1 + IDS.DistanceDx2)
                        IsFirstGroup = False
                    End If

                    If PVArray1Row3ModuleNos <> "" Then
                        FG.AddFigures(DrawOneGroupOfPVModules(Document, IsFirstGroup, p0, IDS, PVArray1Name, PVArray1Row3FirstModuleNo, PVArray1Row3LastModuleNo))
                        p0 = p0.Polar(0, 2 * IDS.ModuleWidth + IDS.DistanceDx1 + IDS.DistanceDx2)
                        IsFirstGroup = False
                    End If
                End If

                'Πίνακας 2 --> Ομάδα 2
                If PVArray2GUID <> "" Then
                    If PVArray2Row1ModuleNos <> "" Then
                        FG.AddFigures(DrawOneGroupOfPVModules(Document, IsFirstGroup, p0, IDS, PVArray2Name, PVArray2Row1FirstModuleNo, PVArray2Row1LastModuleNo))
                        p0 = p0.Polar(0, 2 * IDS.ModuleWidth + IDS.DistanceDx1 + IDS.DistanceDx2)
                        IsFirstGroup = False
                    End If

                    If PVArray2Row2ModuleNos <> "" Then
                        FG.AddFigures(DrawOneGroupOfPVModules(Document, IsFirstGroup, p0, IDS, PVArray2Name, PVArray2Row2FirstModuleNo, PVArray2Row2LastModuleNo))
                        p0 = p0.Polar(0, 2 * IDS.ModuleWidth + IDS.DistanceDx1 + IDS.DistanceDx2)
                        IsFirstGroup = False
                    End If

                    If PVArray2Row3ModuleNos <> "" Then
                        FG.AddFigures(DrawOneGroupOfPVModules(Document, IsFirstGroup, p0, IDS, PVArray2Name, PVArray2Row3FirstModuleNo, PVArray2Row3LastModuleNo))
                        p0.Polar(0, 2 * IDS.ModuleWidth + IDS.DistanceDx1 + IDS.DistanceDx2)
                    End If
                End If
            End If

            Return FG
        End Function

        ''' <summary>
        ''' Draws the first and last module of a group as two rectangles Dx1 apart, with number
        ''' labels, red solid and dashed links between them, three filled dots in the gap and, for a
        ''' park installation, a bracket carrying the array name underneath; returns an empty list
        ''' when the string has no modules.
        ''' </summary>
        Public Function DrawOneGroupOfPVModules(Document As VelmeMex.Drawings.Document, IsFirstGroup As Boolean, p0 As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings, PVArrayName As String, First_ModuleNo As String, Last_ModuleNo As String) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim L1 As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

            If NoOfModulesFinal = 0 Then Return L1

            'Διαστάσεις
            Dim W As Double = IDS.ModuleWidth
            Dim H As Double = IDS.ModuleHeight
            Dim Dx1 As Double = IDS.DistanceDx1
            Dim Dx2 As Double = IDS.DistanceDx2
            ' Bracket tick and notch size is one tenth of the module width.
            Dim Dy1 As Double = W / 10
            ' Centres the links vertically: p1 lies Dy2 below vertex 2 and p5 lies H − Dy2 below
            ' it, so they are DistanceDy1 apart; with H 20 and DistanceDy1 8, Dy2 is 6 and the
            ' links sit 6 and 14 down.
            Dim Dy2 As Double = (IDS.ModuleHeight - IDS.DistanceDy1) / 2
            Dim Dy3 As Double = IDS.DistanceDy2
            Dim Fh As Double = IDS.ElementTextHeight
            'Σχέδιο FV
            Dim R1 As New VectorDraw.Professional.vdFigures.vdRect(Document.vdDoc, p0, W, H)
            L1.Add(R1)
            Dim v1 As VectorDraw.Geometry.Vertex
            Dim v2 As VectorDraw.Geometry.Vertex
            ' Vertices 1 and 2 of the rectangle outline are the reference points for the V mark,
            ' the number label and the link points.
            v1 = R1.AsPolyline.VertexList(1)
            v2 = R1.AsPolyline.VertexList(2)
            Dim p1 As VectorDraw.Geometry.gPoint
            p1 = CType(v2, VectorDraw.Geometry.gPoint).Polar(3 * System.Math.PI / 2, Dy2)
            Dim p2 As VectorDraw.Geometry.gPoint
            ' p2 and p6 are Dx1 right of p1 and p5, p3 and p7 are W left of them, and p4 and p8
            ' are a further W right of p2 and p6.
            p2 = p1.Polar(0, Dx1)
            Dim p3 As VectorDraw.Geometry.gPoint
            p3 = p1.Polar(System.Math.PI, W)
            Dim p4 As VectorDraw.Geometry.gPoint
            p4 = p2.Polar(0, W)
            Dim p5 As VectorDraw.Geometry.gPoint
            p5 = CType(v2, VectorDraw.Geometry.gPoint).Polar(3 * System.Math.PI / 2, H - Dy2)
            Dim p6 As VectorDraw.Geometry.gPoint
            p6 = p5.Polar(0, Dx1)
            Dim p7 As VectorDraw.Geometry.gPoint
            p7 = p5.Polar(System.Math.PI, W)
            Dim p8 As VectorDraw.Geometry.gPoint
            p8 = p6.Polar(0, W)
            Dim pk1 As VectorDraw.Geometry.gPoint
            ' Bracket under the group: pk1 lies Dy3 below the origin, and pk3 lies 2W + Dx1 to its
            ' right, the full width of both modules and the gap; pk2 and pk4 are end ticks of
            ' length Dy1.
            pk1 = p0.Polar(3 * System.Math.PI / 2, Dy3)
            Dim pk2 As VectorDraw.Geometry.gPoint
            pk2 = pk1.Polar(3 * System.Math.PI / 4, Dy1)
            Dim pk3 As VectorDraw.Geometry.gPoint
            pk3 = pk1.Polar(0, 2 * W + Dx1)
            Dim pk4 As VectorDraw.Geometry.gPoint
            pk4 = pk3.Polar(System.Math.PI / 4, Dy1)
            Dim pk5 As VectorDraw.Geometry.gPoint
            ' pk6 and pk7 sit Dy1 either side of the midpoint, and pk5 is then dropped Dy1 below
            ' it, forming the middle notch of the bracket polyline.
            pk5 = VectorDraw.Geometry.gPoint.MidPoint(pk1, pk3)
            Dim pk6 As VectorDraw.Geometry.gPoint
            pk6 = pk5.Polar(0, Dy1)
            Dim pk7 As VectorDraw.Geometry.gPoint
            pk7 = pk5.Polar(-System.Math.PI, Dy1)
            pk5 = pk5.Polar(3 * System.Math.PI / 2, Dy1)

            Dim pt1 As VectorDraw.Geometry.gPoint
            pt1 = VectorDraw.Geometry.gPoint.MidPoint(v1, v2).Polar(-System.Math.PI / 2, H / 4)
            Dim pt2 As VectorDraw.Geometry.gPoint
            pt2 = CType(v2, VectorDraw.Geometry.gPoint).Polar(System.Math.PI, W / 2).Polar(-System.Math.PI / 2, H / 2)
            Dim pt3 As VectorDraw.Geometry.gPoint
            ' pt3 lies half of W + Dx1 right of the first module's label point, midway to the
            ' second module's label point, which is W + Dx1 further along.
            pt3 = pt2.Polar(0, (W + Dx1) / 2)
            L1.Add(New VectorDraw.Professional.vdFigures.vdPolyline(Document.vdDoc, New VectorDraw.Geometry.gPoints({v1, pt1, v2})))
            ' First module number, such as "1.1", top-justified at the module's label point.
            L1.Add(New VectorDraw.Professional.vdFigures.vdText(Document.vdDoc, First_ModuleNo, pt2, Fh, , VectorDraw.Professional.Constants.VdConstVerJust.Top))

            If IsFirstGroup Then
                Dim pv1 As VectorDraw.Geometry.gPoint
                ' The caption starts two module widths left of the first label: the string's Name,
                ' then the count and model 1.5 text heights lower, such as "20 x <model name>".
                pv1 = pt2.Polar(System.Math.PI, 2 * W)
                L1.Add(New VectorDraw.Professional.vdFigures.vdText(Document.vdDoc, Name, pv1, Fh))
                pv1 = pv1.Polar(3 * System.Math.PI / 2, 1.5 * Fh)
                L1.Add(New VectorDraw.Professional.vdFigures.vdText(Document.vdDoc, $"{NoOfModulesFinal} x {ModelName}", pv1, Fh))
            Else
                Dim pa1 As VectorDraw.Geometry.gPoint
                ' pa1 and pa2 lie Dx2 left of p3 and p7; given the group step of 2W + Dx1 + Dx2,
                ' they coincide with the previous group's p4 and p8, so the red solid and dashed
                ' lines join the two groups.
                pa1 = p3.Polar(System.Math.PI, Dx2)
                Dim pa2 As VectorDraw.Geometry.gPoint
                pa2 = p7.Polar(System.Math.PI, Dx2)
                L1.Add(New VectorDraw.Professional.vdFigures.vdPolyline(Document.vdDoc, New VectorDraw.Geometry.gPoints({p3, pa1})) With {.PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Red), .PenWidth = 1}) 'SolidLine
                ' The dashed style is looked up by the name "DASHED" in the document's line types.
                L1.Add(New VectorDraw.Professional.vdFigures.vdPolyline(Document.vdDoc, New VectorDraw.Geometry.gPoints({p7, pa2})) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10, .PenWidth = 1}) 'Dashed
            End If

            'Κομμάτι ΦΒΠάρκου
            If _ES.PhotoVoltaicInstallation = Settings.PhotoVoltaicInstallationKind.PhotoVoltaicPark Then
                ' Drawn only when _ES.PhotoVoltaicInstallation is PhotoVoltaicPark; the array name
                ' is placed 1.5 text heights below the bracket notch.
                L1.Add(New VectorDraw.Professional.vdFigures.vdPolyline(Document.vdDoc, New VectorDraw.Geometry.gPoints({pk2, pk1, pk7, pk5, pk6, pk3, pk4})))
                L1.Add(New VectorDraw.Professional.vdFigures.vdText(Document.vdDoc, PVArrayName, pk5.Polar(3 * System.Math.PI / 2, 1.5 * Fh), Fh))
            End If

            'ΤΕΛΙΚΟΣ ΚΥΚΛΟΣ
            Dim Rc As Double
            ' Dot radius scales with module height: H 20 gives 0.5, with dots at the gap centre
            ' and 2 units either side.
            Rc = H / 40
            L1.Add(New VectorDraw.Professional.vdFigures.vdCircle(Document.vdDoc, pt3, Rc) With {.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.vdFillSolid)})
            L1.Add(New VectorDraw.Professional.vdFigures.vdCircle(Document.vdDoc, pt3.Polar(0, 4 * Rc), Rc) With {.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.vdFillSolid)})
            L1.Add(New VectorDraw.Professional.vdFigures.vdCircle(Document.vdDoc, pt3.Polar(System.Math.PI, 4 * Rc), Rc) With {.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.vdFillSolid)})
            ' The second rectangle starts W + Dx1 from the first, leaving the Dx1 gap spanned by
            ' the p1 to p2 and p5 to p6 links.
            p0 = p0.Polar(0, Dx1 + W)
            Dim R2 As New VectorDraw.Professional.vdFigures.vdRect(Document.vdDoc, p0, W, H)
            L1.Add(R2)
            v1 = R2.AsPolyline.VertexList(1)
            v2 = R2.AsPolyline.VertexList(2)

            pt1 = VectorDraw.Geometry.gPoint.MidPoint(v1, v2).Polar(3 * System.Math.PI / 2, H / 4)
            pt2 = CType(v2, VectorDraw.Geometry.gPoint).Polar(System.Math.PI, W / 2).Polar(3 * System.Math.PI / 2, H / 2)
            L1.Add(New VectorDraw.Professional.vdFigures.vdPolyline(Document.vdDoc, New VectorDraw.Geometry.gPoints({v1, pt1, v2})))
            ' The second module carries the last module number; its V mark and label point are
            ' recomputed from its own vertices.
            L1.Add(New VectorDraw.Professional.vdFigures.vdText(Document.vdDoc, Last_ModuleNo, pt2, Fh, , VectorDraw.Professional.Constants.VdConstVerJust.Top))

            ' Red solid and dashed links between the two modules, at the heights set by Dy2.
            L1.Add(New VectorDraw.Professional.vdFigures.vdPolyline(Document.vdDoc, New VectorDraw.Geometry.gPoints({p1, p2})) With {.PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Red), .PenWidth = 1}) 'SolidLine
            L1.Add(New VectorDraw.Professional.vdFigures.vdPolyline(Document.vdDoc, New VectorDraw.Geometry.gPoints({p5, p6})) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10, .PenWidth = 1}) 'Dashed
            ' Labelled points at p4 and p8 mark where the next group's connectors from pa1 and pa2
            ' end.
            L1.Add(New VectorDraw.Professional.vdFigures.vdPoint(Document.vdDoc, New VectorDraw.Geometry.gPoint(p4)) With {.Label = "p4D"})
            L1.Add(New VectorDraw.Professional.vdFigures.vdPoint(Document.vdDoc, New VectorDraw.Geometry.gPoint(p8)) With {.Label = "p5D"})

            Return L1
            'Τέλος σχεδίασης
        End Function

#End Region

    End Class

End Namespace
