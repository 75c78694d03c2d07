' Models one maximum power point tracker of a PV inverter as a distribution node whose sub-nodes
' are PV strings, and checks those strings against limits read from the parent inverter's model.
' Each check (open-circuit voltage, operating current, short-circuit current, array power) is a
' Get...Values function that loops over the strings, fills formula, condition and verdict text
' through ByRef arguments and returns the number. The read-only properties call that function
' again on every read and keep one of its outputs. GetDiagramScketch draws the tracker's DC panel,
' input terminals, buses, surge protector, switch and DC/DC box into one figures group.
Option Strict On
Option Explicit On
Imports System.Math
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports VelmeMex.Libraries

Namespace Elements

    ''' <summary>
    ''' The owning inverter is reached through ParentNode, and the attached PV strings are the
    ''' entries of SubNodes.
    ''' </summary>
    Public Class MPPT : Inherits DistributionNode

#Region "Constructors"

        ''' <summary>
        ''' Leaves the internal DC panel as the bare Pinakas created by its field initializer, so
        ''' Initialize must run before that panel is used.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            ' Zero phases, the same value given to the internal DC panel in the other constructor.
            Phases = 0

        End Sub

        ''' <summary>
        ''' Builds the internal DC panel that owns this tracker's incomer cable. The panel is
        ''' initialized first, so the settings apply before its name, node type, phases and rows are
        ''' overridden. SetParent then links it back to this tracker before NewIncomer creates the
        ''' "To Inverter" circuit for it. For example, Code "M1" gives the panel the short name
        ''' "M1.DCPanel".
        ''' </summary>
        Public Sub New(ByVal Settings As Settings, Optional ByVal Floor As Architectural.Elements.Floor = Nothing,
                       Optional Code As String = "", Optional ByVal Name As String = "")
            MyBase.New(Settings, Floor, Code)

            Phases = 0

            ShortName = Code
            Me.Name = Name

            InternalPinakas.Initialize(Settings)
            InternalPinakas.ShortName = String.Format("{0}.DCPanel", Code)
            InternalPinakas.Name = Name
            InternalPinakas.NodeVoltageType = NodeTypeID.DCBox
            InternalPinakas.Phases = 0
            InternalPinakas.Dimensions.Rows = 1
            InternalPinakas.SetParent(Me)

            InternalPinakas.IncomerCircuit = Circuit.NewIncomer(InternalPinakas, Settings, "To Inverter", False)
            ' The incomer's cable model is replaced only when the settings define a default solar
            ' cable; otherwise the cable chosen by NewIncomer stays.
            If Not Settings.DefaultLibSolarCableModel Is Nothing Then
                InternalPinakas.IncomerCircuit.Cable.Grouping.libCable = Settings.DefaultLibSolarCableModel
            End If

        End Sub

#End Region

#Region "Initialization"

        ''' <summary>
        ''' Re-initializes the base node and then the internal panel with the same settings, so the
        ''' two stay consistent; the panel field is created inline, so it exists here even after the
        ''' parameterless constructor.
        ''' </summary>
        Public Overrides Sub Initialize(ByVal Settings As Settings)
            MyBase.Initialize(Settings)

            _InternalPinakas.Initialize(Settings)

        End Sub

#End Region

#Region "Properties"

        Public ReadOnly Property Inverter() As Inverter
            Get
                ' TryCast gives Nothing instead of throwing when the parent is missing or is not
                ' an Inverter, and every inverter-based property below tests for that Nothing.
                Return TryCast(ParentNode, Inverter)
            End Get
        End Property

        ''' <summary>
        ''' Falls back to 1, so without an inverter the diagram still draws a single input row.
        ''' </summary>
        Public ReadOnly Property InputsPerMPPT() As Integer
            Get
                If Not Inverter Is Nothing Then
                    Return Inverter.InputsPerMPPT
                End If
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' Gives the tracker's 1-based position among the inverter's sub-nodes, which becomes the
        ''' number in terminal labels such as "2A(+)". If the tracker is not in that list, IndexOf
        ''' gives -1 and the result is 0.
        ''' </summary>
        Public ReadOnly Property No() As Integer
            Get
                If Not Inverter Is Nothing Then
                    Return Inverter.SubNodes.IndexOf(Me) + 1
                End If
                Return 1
            End Get
        End Property

        Private _InternalPinakas As New Pinakas

        Public ReadOnly Property InternalPinakas() As Pinakas
            Get
                Return _InternalPinakas
            End Get
        End Property

#End Region

#Region "Inverter Parameters"

        ''' <summary>
        ''' This property and the limits below it return 0, or an empty string, when there is no
        ''' inverter or no model. With a 0 limit, every strict "&lt;" check later in this class
        ''' reports "Not valid".
        ''' </summary>
        Public ReadOnly Property MaxDCVoltage() As Double
            Get
                If Not Inverter Is Nothing AndAlso Not Inverter.Model Is Nothing THEN
                    Return Inverter.Model.PVInverterTable.MaxDCVoltage
                End If
                Return 0
            End Get
        End Property

        Public ReadOnly Property V_start() As Double
            Get
                If Not Inverter Is Nothing AndAlso Not Inverter.Model Is Nothing THEN
                    Return Inverter.Model.V_start
                End If
                Return 0
            End Get
        End Property

        Public ReadOnly Property V_dcr() As Double
            Get
                If Not Inverter Is Nothing AndAlso Not Inverter.Model Is Nothing THEN
                    Return Inverter.Model.V_dcr
                End If

                Return 0
            End Get
        End Property

        Public ReadOnly Property DCVoltageRange() As String
            Get
                If Not Inverter Is Nothing AndAlso Not Inverter.Model Is Nothing THEN
                    Return Inverter.Model.MPPT_DCVoltageRange
                End If
                Return ""
            End Get
        End Property

        Public ReadOnly Property I_MPPT_max() As Double
            Get
                If Not Inverter Is Nothing AndAlso Not Inverter.Model Is Nothing THEN
                    Return Inverter.Model.I_MPPT_max
                End If
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' A short-circuit limit of 0 in the model is read as "not given", and the operating limit
        ''' is used instead. For example, a scmax of 0 with an I_MPPT_max of 22 returns 22.
        ''' </summary>
        Public ReadOnly Property I_MPPT_scmax() As Double
            Get
                If Not Inverter Is Nothing AndAlso Not Inverter.Model Is Nothing THEN
                    Dim Iscmax As Double = Inverter.Model.I_MPPT_scmax
                    If Iscmax = 0 Then Return I_MPPT_max
                    Return Iscmax
                End If
                Return 0
            End Get
        End Property

        Public ReadOnly Property P_MPPT_max_final() As Double
            Get
                If Not Inverter Is Nothing AndAlso Not Inverter.Model Is Nothing THEN
                    Return Inverter.Model.P_MPPT_max_final
                End If
                Return 0
            End Get
        End Property

#End Region

#Region "Panel Parameters"

        ''' <summary>
        ''' Takes the highest Ump among the strings and rounds it with CInt, which rounds halves to
        ''' even. For example, strings at 612.4 and 598 give 612. With no strings the result is 0.
        ''' </summary>
        Public ReadOnly Property DCPanel_VOLTAGE As Integer
            Get
                If PVStrings.Count > 0 Then
                    Return CInt(PVStrings.ToList.Max(Function(pvs) pvs.Ump))
                Else
                    Return 0
                End If
            End Get
        End Property

#End Region

#Region "PVStrings"

        ''' <summary>
        ''' True unless some PV string child reports False, so a tracker with no PV strings also
        ''' counts as part of an array.
        ''' </summary>
        Public ReadOnly Property IsPartOfPVArray() As Boolean
            Get
                Return Not SubNodes.OfType(Of PVString)().Any(Function(pvs) Not pvs.IsPartOfPVArray)
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on every read, so adding to it leaves SubNodes unchanged. Every
        ''' sub-node must be a PVString, or DirectCast throws InvalidCastException.
        ''' </summary>
        Public ReadOnly Property PVStrings() As TSystem.ComponentModel.ExtendedList(Of PVString)
            Get
                Dim pvss = New TSystem.ComponentModel.ExtendedList(Of PVString)
                SubNodes.ToList.ForEach(Sub(node) pvss.Add(DirectCast(node, PVString)))
                Return pvss
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Finds the string with the largest module count times U_oc_STC and scales it by 1.2 to
        ''' get the worst-case open-circuit voltage. For example, strings of 20×40.5 V (810) and
        ''' 18×44 V (792) give 810×1.2 = 972 V. Against a MaxDCVoltage of 1000, the result is "972
        ''' &lt; 1,000" in an English culture.
        ''' </summary>
        Public Function GetPVAMaxOpenCircuitVoltageValues(ByRef max_string As String, ByRef condition1 As String, ByRef condition2 As String, ByRef result As String) As Double

            Dim Vpva_oc_max = 0.0
            ' The typed For Each casts each sub-node to PVString. The strict ">" means the first
            ' of two tied strings sets max_string. With no strings, max_string keeps the caller's
            ' value and the result is 0.
            For Each pvs As PVString In SubNodes
                If pvs.NoOfModulesFinal * pvs.U_oc_STC > Vpva_oc_max Then
                    Vpva_oc_max = pvs.NoOfModulesFinal * pvs.U_oc_STC
                    max_string = String.Format("{0}*1.2*{1:N2}", pvs.NoOfModulesFinal, pvs.U_oc_STC)
                End If
            Next
            ' The 1.2 factor is applied after the maximum is chosen, and max_string already shows
            ' that factor, for example "20*1.2*40.50".
            Vpva_oc_max = 1.2 * Vpva_oc_max
            condition1 = "Vpva,ocmax < Vdc,max"
            condition2 = "<i>V<sub>PVA,ocmax</sub> < V<sub>dc,max</sub></i>"
            ' The comparison is strict, so a voltage exactly equal to the limit is reported as the
            ' localized "Not valid" text followed by " !!!".
            result = If(Vpva_oc_max < MaxDCVoltage,
                String.Format("{0:N0} < {1:N0}", Vpva_oc_max, MaxDCVoltage),
                String.Format("{0} !!!", SimpleLocalization.L("Not valid", "Δεν ισχύει")))

            Return Vpva_oc_max
        End Function

        ''' <summary>
        ''' Each of these properties runs the whole loop again on every read, so reading the value
        ''' and the result costs two passes over the strings.
        ''' </summary>
        Public ReadOnly Property V_PVA_OC_MAX_STRING() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Vpva_oc_max = GetPVAMaxOpenCircuitVoltageValues(max_string, condition1, condition2, result)
                Return String.Format("Vpva,ocmax={0}={1:N0} V", max_string, Vpva_oc_max)
            End Get
        End Property

        Public ReadOnly Property V_PVA_OC_MAX() As Double
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Return GetPVAMaxOpenCircuitVoltageValues(max_string, condition1, condition2, result)
            End Get
        End Property

        Public ReadOnly Property V_PVA_OC_MAX_CONDITION1() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Vpva_oc_max = GetPVAMaxOpenCircuitVoltageValues(max_string, condition1, condition2, result)
                Return condition1
            End Get
        End Property

        Public ReadOnly Property V_PVA_OC_MAX_RESULT() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Vpva_oc_max = GetPVAMaxOpenCircuitVoltageValues(max_string, condition1, condition2, result)
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Adds I_MPP_STC over the strings, treating them as parallel inputs on this tracker, and
        ''' writes the addends as the formula text. For example, two strings of 10.2 A give "10.2 +
        ''' 10.2" and 20.4 A. Against an I_MPPT_max of 25, the result is "20.4 &lt; 25.0".
        ''' </summary>
        Public Function GetPVAMaxCurrentValues(ByRef max_string As String, ByRef condition1 As String, ByRef condition2 As String, ByRef result As String) As Double

            Dim Ipva_max = 0.0
            Dim s As String = ""
            For Each pvs As PVString In SubNodes
                ' Strings with no modules count toward neither the total nor the formula. The
                ' first addend has no leading " + ", so the text never starts with an operator.
                If pvs.NoOfModulesFinal > 0 Then
                    Ipva_max += pvs.I_MPP_STC
                    If s = "" Then
                        s = s & String.Format("{0:N1}", pvs.I_MPP_STC)
                    Else
                        s = s & String.Format(" + {0:N1}", pvs.I_MPP_STC)
                    End If
                End If
            Next
            max_string = s
            condition1 = "Ipva,max < Imppt,max"
            condition2 = "<i>I<sub>PVA,max</sub> < I<sub>MPPT,max</sub></i>"
            ' The comparison is strict, so a current equal to I_MPPT_max is reported as not valid.
            ' Without an inverter the limit is 0 and the check always fails.
            result = If(Ipva_max < I_MPPT_max,
                String.Format("{0:N1} < {1:N1}", Ipva_max, I_MPPT_max),
                String.Format("{0} !!!", SimpleLocalization.L("Not valid", "Δεν ισχύει")))

            Return Ipva_max
        End Function

        Public ReadOnly Property I_PVA_MAX() As Double
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Return GetPVAMaxCurrentValues(max_string, condition1, condition2, result)
            End Get
        End Property

        Public ReadOnly Property I_PVA_MAX_CONDITION1() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Ipva_max = GetPVAMaxCurrentValues(max_string, condition1, condition2, result)
                Return condition1
            End Get
        End Property

        Public ReadOnly Property I_PVA_MAX_RESULT() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Ipva_max = GetPVAMaxCurrentValues(max_string, condition1, condition2, result)
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Adds I_sc_STC over the strings that have modules and scales the sum by 1.25. For
        ''' example, 10.8 + 10.8 = 21.6 gives the formula "1.25*21.6" and 27.0 A, which is checked
        ''' against I_MPPT_scmax.
        ''' </summary>
        Public Function GetPVAMaxShortCircuitCurrentValues(ByRef max_string As String, ByRef condition1 As String, ByRef condition2 As String, ByRef result As String) As Double

            Dim Ipva_sc_max = 0.0
            Dim s As String = ""
            For Each pvs As PVString In SubNodes
                If pvs.NoOfModulesFinal > 0 Then Ipva_sc_max += pvs.I_sc_STC
            Next
            ' The formula text is built from the unscaled sum, before the next line applies the
            ' factor, so it shows the 1.25 multiplier and its operand.
            max_string = String.Format("1.25*{0:N1}", Ipva_sc_max)
            Ipva_sc_max = 1.25 * Ipva_sc_max
            condition1 = "Ipva,scmax < Imppt,scmax"
            condition2 = "<i>I<sub>PVA,scmax</sub> < I<sub>MPPT,max</sub></i>"
            ' The limit used is I_MPPT_scmax, which falls back to I_MPPT_max when the model's
            ' short-circuit value is 0.
            result = If(Ipva_sc_max < I_MPPT_scmax,
                String.Format("{0:N1} < {1:N1}", Ipva_sc_max, I_MPPT_scmax),
                String.Format("{0} !!!", SimpleLocalization.L("Not valid", "Δεν ισχύει")))

            Return Ipva_sc_max
        End Function

        Public ReadOnly Property I_PVA_SC_MAX() As Double
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Return GetPVAMaxShortCircuitCurrentValues(max_string, condition1, condition2, result)
            End Get
        End Property

        Public ReadOnly Property I_PVA_SC_MAX_STRING() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Ipva_sc_max = GetPVAMaxShortCircuitCurrentValues(max_string, condition1, condition2, result)
                Return String.Format("Ipva,scmax={0}={1:N1} A", max_string, Ipva_sc_max)
            End Get
        End Property

        Public ReadOnly Property I_PVA_SC_MAX_CONDITION1() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Ipva_sc_max = GetPVAMaxShortCircuitCurrentValues(max_string, condition1, condition2, result)
                Return condition1
            End Get
        End Property

        Public ReadOnly Property I_PVA_SC_MAX_RESULT() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Ipva_sc_max = GetPVAMaxShortCircuitCurrentValues(max_string, condition1, condition2, result)
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Adds kWp over the strings that have modules and checks the sum against P_MPPT_max_final
        ''' with no safety factor. For example, strings of 6.6 and 5.4 give "12.0 kWp" and 12.0,
        ''' which is valid only when the limit is above 12.0.
        ''' </summary>
        Public Function GetPVArrayMaxDCPowerValues(ByRef max_string As String, ByRef condition1 As String, ByRef condition2 As String, ByRef result As String) As Double
            Dim Ppva_max = 0.0
            For Each pvs As PVString In SubNodes
                If pvs.NoOfModulesFinal > 0 Then Ppva_max += pvs.kWp
            Next
            max_string = String.Format("{0:N1} kWp", Ppva_max)
            condition1 = "Ppva,max < Pmppt,max"
            condition2 = "<i>P<sub>PVA,max</sub> < P<sub>MPPT,max</sub></i>"
            result = If(Ppva_max < P_MPPT_max_final,
                String.Format("{0:N1} < {1:N1}", Ppva_max, P_MPPT_max_final),
                String.Format("{0} !!!", SimpleLocalization.L("Not valid", "Δεν ισχύει")))

            Return Ppva_max
        End Function

        Public ReadOnly Property P_PVA_MAX() As Double
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Return GetPVArrayMaxDCPowerValues(max_string, condition1, condition2, result)
            End Get
        End Property

        Public ReadOnly Property P_PVA_MAX_CONDITION1() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Ppva_max = GetPVArrayMaxDCPowerValues(max_string, condition1, condition2, result)
                Return condition1
            End Get
        End Property

        Public ReadOnly Property P_PVA_MAX_RESULT() As String
            Get
                Dim max_string As String = ""
                Dim condition1 As String = ""
                Dim condition2 As String = ""
                Dim result As String = ""
                Dim Ppva_max = GetPVArrayMaxDCPowerValues(max_string, condition1, condition2, result)
                Return result
            End Get
        End Property

#Region "Naming"

        Public Overrides ReadOnly Property ObjectTypeName() As String
            Get
                Return SimpleLocalization.L("Inverter Maximum Power Point Tracker (MPPT)", "Ιχνηλάτης Σημείου Μέγιστης Ισχύος (MPPT) Αντιστροφέα")
            End Get
        End Property

        ''' <summary>
        ''' Both name variants return ShortName, which the parameterized constructor sets to Code,
        ''' so no cable data is added for this node type.
        ''' </summary>
        Public Overrides ReadOnly Property NameWithData() As String
            Get
                Return ShortName
            End Get
        End Property

        Public Overrides ReadOnly Property NameWithDataAndCable() As String
            Get
                Return ShortName
            End Get
        End Property

        ''' <summary>
        ''' Joins short name and name, for example "M1, Tracker 1".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0}, {1}", ShortName, Name)
        End Function

#End Region

        ''' <summary>
        ''' Draws the tracker between the top corner p01A and the point p01B below it. It adds the
        ''' outline and panel label, then for each input a pair of terminals wired to the + and -
        ''' buses with a switch rectangle. It then adds one surge protector, a load switch on the +
        ''' bus with lines out to the right, and finally the DC/DC box with its isolation symbol.
        ''' All figures go into one group tied to this tracker.
        ''' </summary>
        Public Function GetDiagramScketch(
                            ByVal document As Drawings.Document,
                            ByVal p01A As VectorDraw.Geometry.gPoint,
                            ByVal p01B As VectorDraw.Geometry.gPoint,
                            ByVal IDS As InverterDiagramSettings) As Drawings.FiguresGroup

            Dim fig As New Drawings.FiguresGroup(Me)

            ' Each block file name is resolved through BlockFullPath under the single-line block
            ' folder before it is loaded into the drawing.
            Dim swblock As VectorDraw.Professional.vdPrimaries.vdBlock = document.LoadBlock(BlockFullPath("_dc_load_switch.DWG"), "")
            Dim spdblock As VectorDraw.Professional.vdPrimaries.vdBlock = document.LoadBlock(BlockFullPath("_dc_spd_double.DWG"), "")
            Dim isolblock As VectorDraw.Professional.vdPrimaries.vdBlock = document.LoadBlock(BlockFullPath("_transistor.DWG"), "")

            Dim BoxWidth As Double = IDS.BoxWidth
            Dim MPPTWidth As Double = IDS.MPPTWidth
            Dim ModuleHeight As Double = IDS.ModuleHeight
            Dim DistanceDy1 As Double = IDS.DistanceDy1
            Dim DistanceDy3 As Double = IDS.DistanceDy3
            Dim DistanceDx4 As Double = IDS.DistanceDx4
            Dim ElementTextHeight As Double = IDS.ElementTextHeight
            Dim TerminalTextHeight As Double = IDS.TerminalTextHeight
            ' Fixed drawing sizes in drawing units, independent of the diagram settings read
            ' above.
            Dim BlockWidth As Double = 12
            Dim BlockHeight As Double = 4
            Dim TerminalDiameter As Double = 2
            Dim JunctionDiameter As Double = 1

            ' Gives one letter per input, so input i is labelled with ch(i - 1). With 19 letters,
            ' more than 19 inputs would index past the end and throw.
            Const ch As String = "ABCDEFGHIJKLMNOPQRS"

            ' H is the tracker's full drawn height, used both for the outline and for the bus
            ' length.
            Dim H As Double = p01A.Distance2D(p01B)

            ' Puts the first + terminal ModuleHeight - DistanceDy1/2 below p01B, with the -
            ' terminal another DistanceDy1 lower. For example, a ModuleHeight of 20 and a
            ' DistanceDy1 of 8 give 16 and 24 below p01B.
            Dim p10C As VectorDraw.Geometry.gPoint = p01B.Polar(3 * PI / 2, ModuleHeight / 2 + (ModuleHeight - DistanceDy1) / 2)
            Dim p00B As VectorDraw.Geometry.gPoint = p10C.Polar(3 * PI / 2, DistanceDy1)
            Dim p00A As VectorDraw.Geometry.gPoint = p01B.Polar(0, MPPTWidth)

            ' p00M is the middle of the tracker's top edge, and both bus lines start from it.
            Dim p00M As VectorDraw.Geometry.gPoint = VectorDraw.Geometry.gPoint.MidPoint(p00A, p01B)

            Dim DiaDistance As Integer = 10
            ' One bus top sits 5 units right of and 10 units below the middle; the bus runs down H
            ' - 20, so it ends 10 units above the bottom edge.
            Dim p00M_Neg As VectorDraw.Geometry.gPoint = p00M.Polar(0, DiaDistance / 2).Polar(3 * PI / 2, DiaDistance)
            Dim p00Ka1 As VectorDraw.Geometry.gPoint = p00M_Neg.Polar(3 * PI / 2, H - 2 * DiaDistance)
            ' Each input's wire meets the bus at its terminal's height: the + terminal meets the
            ' right bus, the - terminal meets the left one.
            Dim p10Ka1 As VectorDraw.Geometry.gPoint = New VectorDraw.Geometry.gPoint(p00M_Neg.x, p10C.y)

            ' This is the other bus top, 5 units left of the middle; -PI/2 points the same way
            ' down as 3*PI/2.
            Dim p01M_Neg As VectorDraw.Geometry.gPoint = p00M.Polar(PI, DiaDistance / 2).Polar(-PI / 2, DiaDistance)
            Dim p01Ka2 As VectorDraw.Geometry.gPoint = p01M_Neg.Polar(3 * PI / 2, H - 2 * DiaDistance)
            Dim p11Ka2 As VectorDraw.Geometry.gPoint = New VectorDraw.Geometry.gPoint(p01M_Neg.x, p00B.y)

            ' The switch rectangle sits 2*DiaDistance + BlockWidth = 32 units left of the +
            ' junction, lowered by half its height so it straddles the wire.
            Dim pSWblock As VectorDraw.Geometry.gPoint = p10Ka1.Polar(PI, DiaDistance + DiaDistance + BlockWidth).Polar(-PI / 2, BlockHeight / 2)

            ' The label anchor is 2 units from the + terminal at 135 degrees, up and to the left.
            ' The labels are right-justified, so their text ends there.
            Dim p7_1 As VectorDraw.Geometry.gPoint = p10C.Polar(2.356194490192345, 2.0)

            fig.AddFigure(New VectorDraw.Professional.vdFigures.vdRect(document.vdDoc, p01A, MPPTWidth, H, 0.0))
            fig.AddFigure(New VectorDraw.Professional.vdFigures.vdText(document.vdDoc, String.Format("{0}.DCPanel", ShortName), p01B.Polar(PI / 2, 3.0), ElementTextHeight, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBaseLine, Nothing))

            With fig
                Dim pl As New VectorDraw.Professional.vdFigures.vdPolyline(document.vdDoc, New VectorDraw.Geometry.gPoints({p00M_Neg, p00Ka1}))
                pl.Thickness = 1.5
                .AddFigure(pl)
                pl = New VectorDraw.Professional.vdFigures.vdPolyline(document.vdDoc, New VectorDraw.Geometry.gPoints({p01M_Neg, p01Ka2}))
                pl.Thickness = 2.0
                .AddFigure(pl)

                .AddFigure(New VectorDraw.Professional.vdFigures.vdText(document.vdDoc, "L(+)", p00M_Neg, TerminalTextHeight, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBottom, Nothing))
                .AddFigure(New VectorDraw.Professional.vdFigures.vdText(document.vdDoc, "L(-)", p01M_Neg, TerminalTextHeight, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBaseLine, Nothing))

                ' Every pass draws at the current row's points. The points move only between rows,
                ' so after the loop they sit at the last input's row.
                For i = 1 To InputsPerMPPT
                    .AddFigure(New VectorDraw.Professional.vdFigures.vdText(document.vdDoc, String.Format("{0}{1}(+)", No, ch(i - 1)), p7_1, TerminalTextHeight, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorRight, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBaseLine, Nothing))
                    .AddFigure(New VectorDraw.Professional.vdFigures.vdText(document.vdDoc, String.Format("{0}{1}(-)", No, ch(i - 1)), p7_1.Polar(3 * PI / 2, DistanceDy1), TerminalTextHeight, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorRight, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBaseLine, Nothing))

                    .AddFigure(New VectorDraw.Professional.vdFigures.vdCircle(document.vdDoc, p10C, TerminalDiameter))
                    .AddFigure(New VectorDraw.Professional.vdFigures.vdCircle(document.vdDoc, p00B, TerminalDiameter))

                    .AddFigure(New VectorDraw.Professional.vdFigures.vdPolyline(document.vdDoc, New VectorDraw.Geometry.gPoints({p10C, p10Ka1}))) 'Pos
                    .AddFigure(New VectorDraw.Professional.vdFigures.vdPolyline(document.vdDoc, New VectorDraw.Geometry.gPoints({p00B, p11Ka2}))) 'Neg

                    .AddFigure(New VectorDraw.Professional.vdFigures.vdCircle(document.vdDoc, p10Ka1, JunctionDiameter) With {.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)})  'Pos
                    .AddFigure(New VectorDraw.Professional.vdFigures.vdCircle(document.vdDoc, p11Ka2, JunctionDiameter) With {.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)})  'Neg

                    .AddFigure(New VectorDraw.Professional.vdFigures.vdRect(document.vdDoc, pSWblock, BlockWidth, BlockHeight, 0.0))

                    ' The shift of DistanceDy3 + ModuleHeight is applied only between inputs, so
                    ' the surge protector below is placed relative to the last row, not one row
                    ' past it.
                    If i < InputsPerMPPT Then
                        p10C = p10C.Polar(3 * PI / 2, DistanceDy3 + ModuleHeight)
                        p00B = p00B.Polar(3 * PI / 2, DistanceDy3 + ModuleHeight)

                        p10Ka1 = p10Ka1.Polar(3 * PI / 2, DistanceDy3 + ModuleHeight)
                        p11Ka2 = p11Ka2.Polar(3 * PI / 2, DistanceDy3 + ModuleHeight)

                        p7_1 = p7_1.Polar(3 * PI / 2, DistanceDy3 + ModuleHeight)
                        pSWblock = pSWblock.Polar(3 * PI / 2, DistanceDy3 + ModuleHeight)
                    End If
                Next i

                ' A single surge protector for the whole tracker goes DistanceDy1 + BlockWidth
                ' below the last + junction.
                p10Ka1 = p10Ka1.Polar(3 * PI / 2, DistanceDy1 + BlockWidth)
                .AddFigure(document.InsertBlock(spdblock, p10Ka1, 0.0, 1.0, "0", "", Nothing, True))

                Dim DistanceY1 = 20.0
                Dim JDistanceY1 = 5.0
                '  ===================================================================================================== END OF SPD ======================================================================================================

                Dim p1 As VectorDraw.Geometry.gPoint = VectorDraw.Geometry.gPoint.MidPoint(p00M_Neg, p00Ka1)
                ' p1 is halfway down the + bus, (H - 20)/2 below its top, where the load switch is
                ' inserted. p11 is 5 units lower.
                Dim p11 As VectorDraw.Geometry.gPoint = p1.Polar(3 * PI / 2, JDistanceY1)
                ' The shift equals the horizontal gap between the two bus tops (10 units), so p12
                ' lands on the - bus at the same height as p11.
                Dim p12 As VectorDraw.Geometry.gPoint = p11.Polar(PI, p00M_Neg.Distance2D(p01M_Neg))
                '  =========================== SWITCHES ==========================================================
                Dim p2 As VectorDraw.Geometry.gPoint = p1.Polar(0, DistanceY1)
                ' The two lines from the switch (p2 and p21) run right to p3 and p31, DistanceDx4
                ' past the tracker's right edge.
                Dim p21 As VectorDraw.Geometry.gPoint = p2.Polar(3 * PI / 2, JDistanceY1)
                Dim p3 As VectorDraw.Geometry.gPoint = New VectorDraw.Geometry.gPoint(p01A.x + MPPTWidth + DistanceDx4, p2.y)
                Dim p31 As VectorDraw.Geometry.gPoint = p3.Polar(3 * PI / 2, JDistanceY1)
                ' The switch block is inserted at p1 at scale 1, and its right side meets p2, 20
                ' units away.
                .AddFigure(document.InsertBlock(swblock, p1, 0.0, 1.0, "0", "", Nothing, True))

                .AddFigure(New VectorDraw.Professional.vdFigures.vdPolyline(document.vdDoc, New VectorDraw.Geometry.gPoints({p2, p3})))
                .AddFigure(New VectorDraw.Professional.vdFigures.vdPolyline(document.vdDoc, New VectorDraw.Geometry.gPoints({p21, p31})))
                .AddFigure(New VectorDraw.Professional.vdFigures.vdPolyline(document.vdDoc, New VectorDraw.Geometry.gPoints({p11, p12})))

                .AddFigure(New VectorDraw.Professional.vdFigures.vdCircle(document.vdDoc, p1, JunctionDiameter) With {.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)})
                .AddFigure(New VectorDraw.Professional.vdFigures.vdCircle(document.vdDoc, p12, JunctionDiameter) With {.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)})
                '  =========================== SWITCHES ==========================================================

                Dim p0B As VectorDraw.Geometry.gPoint = p3.Polar(3 * PI / 2, BoxWidth / 2)
                ' The square box is centred vertically on the upper switch line. p4 is the
                ' midpoint of its right edge, and a lead of DistanceDx4 continues right from
                ' there.
                Dim p1B As VectorDraw.Geometry.gPoint = p0B.Polar(PI / 2, BoxWidth)
                Dim p4 As VectorDraw.Geometry.gPoint = VectorDraw.Geometry.gPoint.MidPoint(p0B, p1B).Polar(0, BoxWidth)
                Dim p44 As VectorDraw.Geometry.gPoint = p4.Polar(0, DistanceDx4)
                ' pBlock is the box centre, where the isolation symbol is inserted at scale 2.
                Dim pBlock As VectorDraw.Geometry.gPoint = p4.Polar(PI, BoxWidth / 2)
                ' INTERNAL BOX
                .AddFigure(New VectorDraw.Professional.vdFigures.vdRect(document.vdDoc, p0B, BoxWidth, BoxWidth, 0.0))
                .AddFigure(New VectorDraw.Professional.vdFigures.vdPolyline(document.vdDoc, New VectorDraw.Geometry.gPoints({p4, p44})))

                ' The tracker's short name and the "DC/DC" caption are stacked above the box's
                ' top-left corner, the name ElementTextHeight + 6 above it and the caption 3 units
                ' above it.
                .AddFigure(New VectorDraw.Professional.vdFigures.vdText(document.vdDoc, String.Format("{0}", ShortName), p1B.Polar(PI / 2, ElementTextHeight + 6.0), ElementTextHeight, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBaseLine, Nothing))
                .AddFigure(New VectorDraw.Professional.vdFigures.vdText(document.vdDoc, "DC/DC", p1B.Polar(PI / 2, 3.0), ElementTextHeight, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBaseLine, Nothing))
                .AddFigure(document.InsertBlock(isolblock, pBlock, 0.0, 2.0, "0", "", Nothing, True))
                ' INTERNAL BOX
            End With

            Return fig
        End Function

#Region "Filesystem and Block functions"

        ''' <summary>
        ''' Appends ".dwg" unless the name already ends with it, in any letter case. The file is
        ''' then looked up through Application.Current.GetFile by a path relative to the single-line
        ''' block folder.
        ''' </summary>
        Private Function BlockFullPath(ByVal filename As String) As String
            Dim s As String = filename
            If Not s.ToLowerInvariant.EndsWith(".dwg") Then s += ".dwg"
            Return Applications.Application.Current.GetFile(String.Format("blocks\ElectricalSingleline\{0}", s))
        End Function

#End Region

        ''' <summary>
        ''' Each schema pairs a default of 0.0 with a number format: N0 for open-circuit voltage, N1
        ''' for the currents and array power, and N2 for the tracker power limit.
        ''' </summary>
        Private _P_MPPT_max_finalSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N2")
        Private _V_PVA_OC_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N0")
        Private _I_PVA_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N1")
        Private _I_PVA_SC_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N1")
        Private _P_PVA_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N1")

    End Class

End Namespace
