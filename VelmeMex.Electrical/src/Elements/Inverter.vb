' Models a photovoltaic string inverter as an AC source. A selected product model supplies its
' ratings, and MPPT, PV string and battery nodes hang beneath it as SubNodes. Design checks walk
' the MPPT children and their strings to find the worst-case open-circuit voltage, input current,
' short-circuit current and DC power per tracker, compare each with the model's limit, and return
' report text alongside the number. The constructor builds an internal AC panel with one feeder,
' and the Model setter keeps that panel in step whenever the model changes. A single-line sketch
' is drawn left to right by chaining box-drawing helpers; each helper hands back connection points
' by reference, and the next box is positioned from those points.
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Products
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Namespace Elements
''' <summary>
''' Most ratings are read through Model and fall back to 0, "", False or 1 when no model is
''' assigned, so an inverter can be queried before a product is chosen.
''' </summary>
Public Class Inverter
  Inherits Source
  Implements VelmeMex.Products.IHasProductReferences

  ''' <summary>
  ''' Holds the selected PVInverterModel; Model reads and writes its Obj, and GetProductReferences
  ''' hands out this same holder rather than the model object itself.
  ''' </summary>
  Protected _Model As New ObjectReference
  ''' <summary>
  ''' AC-side panel owned by this inverter, created with the field. The settings constructor names
  ''' it, parents it to this inverter and gives it one feeder.
  ''' </summary>
  Private _InternalPinakas As New Pinakas
  Private _libInverterModelGUID As New VelmeMex.DataTypes.TString("", True, "", "", "", SchemaInfo.PropType.None, "")
  ''' <summary>
  ''' Each of these four schemas is marked PropType.Calculated with an unbounded Decimal range and a
  ''' default of 0; this one formats with N0 (no decimals), the three that follow with N1.
  ''' </summary>
  Private _V_PVA_OC_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
  Private _I_PVA_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
  Private _I_PVA_SC_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
  Private _P_PVA_MAXSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0.0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")

  ''' <summary>
  ''' Only the base constructor runs here, so this constructor itself assigns no model and adds no
  ''' feeder; Model-dependent properties then return their fallbacks.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Builds a ready-to-use inverter in this order: base setup, settings-driven initialisation,
  ''' names, the default inverter model from settings, then the internal AC panel with its incomer
  ''' and one feeder. For example, code "INV1" becomes ShortName "INV1" and the panel's ShortName
  ''' "INV1.ACPanel".
  ''' </summary>
  Public Sub New(ByVal settings As Settings, Optional ByVal floor As VelmeMex.Architectural.Elements.Floor = Nothing, Optional ByVal code As String = "", Optional ByVal name As String = "")
    MyBase.New(settings, floor, name)
    Initialize(settings)
    ShortName = code
    Me.Name = name
    ' Every inverter built with settings is connected through one disconnector switch.
    ConnectionMode = Source.SouceConnectionModes.OneDisconnectorSwitch
    ' Assigning through the property runs the setter, which already updates the internal panel's
    ' phases; its feeder recalculation runs only if the busbar holds an element at this point,
    ' since the feeder is added further down.
    Me.Model = settings.DefaultPVInverterModel

    'Internal Pinakas
    InternalPinakas.Initialize(settings)
    InternalPinakas.ShortName = String.Format("{0}.ACPanel", code)
    InternalPinakas.Name = code
    InternalPinakas.NodeVoltageType = NodeTypeID.ACBox
    ' This reads Me.Model.PVInverterTable, as does the Model setter above, so
    ' settings.DefaultPVInverterModel must be assigned whenever this constructor is used.
    InternalPinakas.Phases = Me.Model.PVInverterTable.Phases
    InternalPinakas.Dimensions.Rows = 1
    InternalPinakas.SetParent(Me)

    ' The incomer is labelled "To Inverter"; its cable gets the default solar cable model only
    ' when settings provide one, otherwise it keeps whatever NewIncomer assigned.
    InternalPinakas.IncomerCircuit = Circuit.NewIncomer(InternalPinakas, settings, "To Inverter", False)

    If settings.DefaultLibSolarCableModel IsNot Nothing Then
      InternalPinakas.IncomerCircuit.Cable.Grouping.libCable = settings.DefaultLibSolarCableModel
    End If

    ' The single feeder represents the inverter's output as a load. Its kW is set to kVA (the
    ' model's Smax) with CosF 1, so real power equals apparent power; for example, Smax 10 gives a
    ' 10 kW load. The Model setter later rewrites these same fields on the busbar's first element,
    ' so this feeder must stay first in BusBarElements.
    Dim feeder As Circuit = Circuit.NewFeeder(InternalPinakas, settings, False, False)
    feeder.Load.Name = "ΠΡΟΣ ΜΕΤΡΗΤΗ ΑΥΤΟΠΑΡΑΓΩΓΟΥ"
    feeder.Load.kW = kVA
    feeder.Load.CosF = 1
    feeder.Load.Phases = Me.Model.PVInverterTable.Phases
    ' The busbar is bound to its panel before the feeder is added as its first element, which is
    ' where the Model setter later looks for it at index 0.
    InternalPinakas.MainBusbar.SetPinakas(InternalPinakas)
    InternalPinakas.MainBusbar.BusBarElements.Add(feeder)
  End Sub

  ''' <summary>
  ''' Runs the base initialisation and then initialises the internal panel with the same settings;
  ''' the settings constructor calls this before any names or the model are set.
  ''' </summary>
  Public Overrides Sub Initialize(ByVal Settings As Settings)
    MyBase.Initialize(Settings)
    'InternalPinakas
    _InternalPinakas.Initialize(Settings)
  End Sub


#Region "INTERFACES"

  ''' <summary>
  ''' Supplies the bill-of-quantities line: one item with quantity 1 carrying ShortName, "table
  ''' name, model name", the rating as "{kVA:N0} kVA" and the model's catalogue number. With no
  ''' model an empty list is returned, so the inverter contributes nothing.
  ''' </summary>
  Public ReadOnly Property GetEstimateOfQuantitiesItem As List(Of EstimateOfQuantities.Item)
    Get
      If Me.Model IsNot Nothing Then
        Dim Item As New EstimateOfQuantities.Item(Me.ShortName, String.Format("{0}, {1}", Me.Model.Table.Name, Me.Model.Name), String.Format("{0:N0} kVA", Me.kVA), 1, -1, "", Me.Model, Me.Model.CatalogueNo)
        Dim List As New List(Of EstimateOfQuantities.Item)
        List.Add(Item)
        Return List
      Else
        Return New List(Of EstimateOfQuantities.Item)
      End If
    End Get
  End Property

#End Region

#Region "METHODS"

  ''' <summary>
  ''' Collects PV strings two levels down. Only direct children whose runtime type is exactly MPPT
  ''' are searched, and only their direct children of exactly PVString are kept. Because GetType Is
  ''' compares exact types, subclasses of either are skipped, and strings attached directly to the
  ''' inverter are not collected.
  ''' </summary>
  Public Function GetPVStrings() As ExtendedList(Of PVString)
    Dim list As New ExtendedList(Of PVString)
    For Each node As DistributionNode In Me.SubNodes
      If node.GetType Is GetType(MPPT) Then
        For Each subnode As DistributionNode In CType(node, MPPT).SubNodes
          If subnode.GetType Is GetType(PVString) Then
            list.Add(subnode)
          End If
        Next
      End If
    Next
    Return list
  End Function

  ''' <summary>
  ''' Unlike the PV string search, TypeOf also accepts subclasses of Battery. Only direct children
  ''' are checked, and the order follows SubNodes, which the sketch relies on when it treats item 0
  ''' as the first battery.
  ''' </summary>
  Public Function GetBatteries() As ExtendedList(Of Battery)
    Dim list As New ExtendedList(Of Battery)
    For Each node As DistributionNode In Me.SubNodes
      If TypeOf node Is Battery Then
        list.Add(node)
      End If
    Next
    Return list
  End Function

  ''' <summary>
  ''' Returns one InternalPinakas per direct child of exact type MPPT, in SubNodes order; an
  ''' inverter with no trackers yields an empty list.
  ''' </summary>
  Public Function GetInternalDCPanel() As ExtendedList(Of Pinakas)
    Dim list As New ExtendedList(Of Pinakas)
    For Each node As DistributionNode In Me.SubNodes
      If node.GetType Is GetType(MPPT) Then
        Dim mppt As MPPT = node
        list.Add(mppt.InternalPinakas)
      End If
    Next
    Return list
  End Function

#End Region


#Region "PROPERTIES"

  ''' <summary>
  ''' Sets the model holder directly, bypassing the property setter, so the internal panel's phases
  ''' and feeder are not updated and nothing is recalculated.
  ''' </summary>
  Public Sub setModel(value As PVInverterModel)
    _Model.Obj = value
  End Sub

  ''' <summary>
  ''' The getter casts the holder's object back to PVInverterModel and yields Nothing when no model
  ''' is set.
  ''' </summary>
  Public Property Model As PVInverterModel
    Get
      Return CType(_Model.Obj, Products.PVInverterModel)
    End Get
    Set(value As PVInverterModel)
      ' Order matters here: the holder is updated first because the following lines and kVA read
      ' the new model through Me.Model. The setter reads Me.Model.PVInverterTable without a check,
      ' so it expects a value that is not Nothing.
      _Model.Obj = value
      Me.InternalPinakas.Phases = Me.Model.PVInverterTable.Phases
      ' Only when the panel already has a busbar element is its first element treated as the
      ' output feeder. Its load is reset to the new Smax at CosF 1 with the model's phase count,
      ' then the panel recalculates kW and incomer cable, circuits and materials, in that order.
      If Me.InternalPinakas.MainBusbar.BusBarElements.Count > 0 Then
        Dim feeder As Circuit = Me.InternalPinakas.MainBusbar.BusBarElements(0)
        feeder.Load.kW = kVA
        feeder.Load.CosF = 1
        feeder.Load.Phases = Me.Model.PVInverterTable.Phases
        Me.InternalPinakas.CalculatekWAndIncomerCable(False)
        Me.InternalPinakas.CalculateCircuits(True)
        Me.InternalPinakas.CalculateMaterials()
      End If
    End Set
  End Property
  ''' <summary>
  ''' Reports a single product reference, built from this inverter and the _Model holder itself.
  ''' </summary>
  Public Function GetProductReferences() As IList(Of VelmeMex.Products.IProductReference) Implements VelmeMex.Products.IHasProductReferences.GetProductReferences
    Dim prlist As New List(Of VelmeMex.Products.IProductReference)
    prlist.Add(New VelmeMex.Products.ProductReference(Me, Nothing, _Model))
    Return prlist
  End Function
  Public ReadOnly Property InternalPinakas As Pinakas
    Get
      Return _InternalPinakas
    End Get
  End Property


  ''' <summary>
  ''' Formats as "ShortName, Name", e.g. "INV1, Roof inverter".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return String.Format("{0}, {1}", ShortName, Name)
  End Function

  Public ReadOnly Property IsPartOfPVArray As Boolean
    Get
      ' True when no MPPT child reports IsPartOfPVArray as False; with no MPPT children Any finds
      ' nothing, so the result is True. OfType includes MPPT subclasses, unlike the exact-type
      ' checks elsewhere in this class.
      Return Not Me.SubNodes.OfType(Of MPPT).Any(Function(mp As MPPT) Not mp.IsPartOfPVArray)
    End Get
  End Property

  ''' <summary>
  ''' Finds the string with the highest open-circuit voltage (modules times U_oc_STC) across all
  ''' trackers, scales it by 1.2 and checks it against MaxDCVoltage. The ByRef strings carry report
  ''' text out: tracker name, formula, two forms of the condition and the verdict. Example: 20
  ''' modules at 40 V give 800 V and 1.2 × 800 = 960 V; against a 1000 V limit the result compares
  ''' 960 with 1000 in N0 format, and max_string reads "20*1.2*40.00".
  ''' </summary>
  Public Function GetPVSMaxOpenCircuitVoltageValues(ByRef mppt_name As String, ByRef max_string As String, ByRef condition1 As String, ByRef condition2 As String, ByRef result As String) As Double
    'Αfter installer must make sure that the combined open-circuit voltage of all portions 
    '(string combinations) between MPP Trackers in a PV array do not exceed the maximum DC input 
    'voltage of the inverter.   

    Dim max_v As Double = 0
    ' Only exact-type MPPT children are scanned, and the For Each converts each of their SubNodes
    ' to PVString. The strict greater-than keeps the first string on ties, and when no string
    ' exceeds 0, mppt_name and max_string keep whatever the caller passed in.
    For Each node As DistributionNode In Me.SubNodes
      If node.GetType Is GetType(MPPT) Then
        For Each pvstring As PVString In CType(node, MPPT).SubNodes
          If pvstring.NoOfModulesFinal * pvstring.U_oc_STC > max_v Then
            max_v = pvstring.NoOfModulesFinal * pvstring.U_oc_STC
            ' The formula text shows the module count and U_oc with two decimals and writes the
            ' 1.2 factor in, even though the factor is applied only after the loop.
            mppt_name = node.ShortName
            max_string = String.Format("{0}*1.2*{1:N2}", pvstring.NoOfModulesFinal, pvstring.U_oc_STC)
          End If
        Next
      End If
    Next

    ' Scaling only the winner gives the same ranking as scaling every candidate, since all
    ' candidates would grow by the same factor.
    max_v = 1.2 * max_v

    ' condition1 is plain text; condition2 is the same inequality as HTML with italics and
    ' subscripts for formatted reports.
    condition1 = "Vpva,ocmax < Vdc,max"
    condition2 = "<i>V<sub>pva,ocmax</sub> < V<sub>dc,max</sub></i>"

    ' The comparison is strict, so equality also fails. Without a model MaxDCVoltage is 0, so any
    ' value, even 0, is reported as not valid. The verdict text comes from SimpleLocalization.L
    ' with an English and a Greek form.
    If max_v < Me.MaxDCVoltage Then
      result = String.Format("{0:N0} < {1:N0}", max_v, Me.MaxDCVoltage)
    Else
      result = String.Format("{0} !!!", VelmeMex.Applications.SimpleLocalization.L("Not valid", "Δεν ισχύει"))
    End If
    Return max_v
  End Function

  'Αfter installer must make sure that the combined open-circuit voltage of all portions 
  '(string combinations) between MPP Trackers in a PV array do not exceed the maximum DC input 
  'voltage of the inverter.   

  Public ReadOnly Property V_PVA_OC_MAX As Double
    Get
      ' Each wrapper property below reruns the full scan and keeps only one of its outputs, so
      ' reading several of them walks the tracker tree once per read; the locals exist only to
      ' satisfy the ByRef parameters.
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVSMaxOpenCircuitVoltageValues(mppt_name, max_string, condition1, condition2, result)

      Return v
    End Get
  End Property
  ''' <summary>
  ''' Joins formula and value, e.g. "Vpva,ocmax=20*1.2*40.00=960 V"; with no strings max_string
  ''' stays empty and the text reads "Vpva,ocmax==0 V".
  ''' </summary>
  Public ReadOnly Property V_PVA_OC_MAX_STRING As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVSMaxOpenCircuitVoltageValues(mppt_name, max_string, condition1, condition2, result)

      Return String.Format("Vpva,ocmax={0}={1:N0} V", max_string, v)
    End Get
  End Property
  ''' <summary>
  ''' Returns the ShortName of the tracker holding the highest-voltage string, or "" when no string
  ''' has a positive voltage.
  ''' </summary>
  Public ReadOnly Property V_PVA_OC_MAX_MPPT_NAME As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVSMaxOpenCircuitVoltageValues(mppt_name, max_string, condition1, condition2, result)

      Return mppt_name
    End Get
  End Property
  ''' <summary>
  ''' Returns the fixed text "Vpva,ocmax &lt; Vdc,max"; no value from the scan reaches it.
  ''' </summary>
  Public ReadOnly Property V_PVA_OC_MAX_CONDITION1 As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVSMaxOpenCircuitVoltageValues(mppt_name, max_string, condition1, condition2, result)

      Return condition1
    End Get
  End Property
  ''' <summary>
  ''' Returns the verdict: either the formatted comparison or the localised not-valid marker
  ''' followed by "!!!".
  ''' </summary>
  Public ReadOnly Property V_PVA_OC_MAX_RESULT As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVSMaxOpenCircuitVoltageValues(mppt_name, max_string, condition1, condition2, result)

      Return result
    End Get
  End Property

  ''' <summary>
  ''' For each MPPT child, sums I_MPP_STC over its strings that have modules, treating paralleled
  ''' inputs as additive, and keeps the tracker with the largest sum. Example: strings of 9.5 A and
  ''' 9.5 A give 19.0 A with max_string "9.5 + 9.5"; against I_MPPT_max 20 the result is "19.0 &lt;
  ''' 20.0".
  ''' </summary>
  Public Function GetPVAMaxInputCurrentValues(ByRef mppt_name As String, ByRef max_string As String, ByRef condition1 As String, ByRef condition2 As String, ByRef result As String) As Double
    'After installer must make sure that the maximum input current for each MPP Tracker 
    '(when input connections are paralleled) does not exceed the input current limit. 
    Dim max_i As Double = 0
    ' OfType also accepts MPPT subclasses here, whereas the voltage check compares exact types;
    ' each tracker's SubNodes are converted to PVString by the For Each.
    For Each mppt As MPPT In Me.SubNodes.OfType(Of MPPT)
      Dim i As Double = 0
      Dim s As String = ""
      For Each pvstring As PVString In mppt.SubNodes
        ' Strings with zero final modules add neither current nor a term to the text, so an empty
        ' tracker sums to 0 and never wins.
        If pvstring.NoOfModulesFinal > 0 Then
          i = i + pvstring.I_MPP_STC
          If s = "" Then
            s = s + String.Format("{0:N1}", pvstring.I_MPP_STC)
          Else
            s = s + String.Format(" + {0:N1}", pvstring.I_MPP_STC)
          End If
        End If
      Next
      ' Strict greater-than: ties keep the earlier tracker, and if every sum is 0 the ByRef name
      ' and formula stay as passed in.
      If i > max_i Then
        max_i = i
        mppt_name = mppt.ShortName
        max_string = s
      End If
    Next

    condition1 = "Ipva,max < Imppt,max"
    ' condition2 adds a fixed Greek prefix before the HTML form of the inequality.
    condition2 = "Πρέπει :  <i>I<sub>PVA,max</sub> < I<sub>MPPT,max</sub></i>"

    ' Without a model I_MPPT_max is 0, so the strict comparison always reports not valid.
    If max_i < Me.I_MPPT_max Then
      result = String.Format("{0:N1} < {1:N1}", max_i, Me.I_MPPT_max)
    Else
      result = String.Format("{0} !!!", VelmeMex.Applications.SimpleLocalization.L("Not valid", "Δεν ισχύει"))
    End If

    Return max_i
  End Function

  ''' <summary>
  ''' Reruns the current scan and returns only the summed current of the worst tracker.
  ''' </summary>
  Public ReadOnly Property I_PVA_MAX As Double
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVAMaxInputCurrentValues(mppt_name, max_string, condition1, condition2, result)

      Return v
    End Get
  End Property
  ''' <summary>
  ''' Returns the ShortName of the tracker with the largest summed current, or "" when every sum is
  ''' 0.
  ''' </summary>
  Public ReadOnly Property I_PVA_MAX_MPPT_NAME As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVAMaxInputCurrentValues(mppt_name, max_string, condition1, condition2, result)

      Return mppt_name
    End Get
  End Property
  ''' <summary>
  ''' Returns the fixed text "Ipva,max &lt; Imppt,max".
  ''' </summary>
  Public ReadOnly Property I_PVA_MAX_CONDITION1 As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVAMaxInputCurrentValues(mppt_name, max_string, condition1, condition2, result)

      Return condition1
    End Get
  End Property
  ''' <summary>
  ''' Returns the formatted comparison or the localised not-valid marker.
  ''' </summary>
  Public ReadOnly Property I_PVA_MAX_RESULT As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVAMaxInputCurrentValues(mppt_name, max_string, condition1, condition2, result)

      Return result
    End Get
  End Property

  ''' <summary>
  ''' Same walk as the input-current check, but each string with modules contributes 1.25 ×
  ''' I_sc_STC, and the total is compared with I_MPPT_scmax. Example: two strings at 10.0 A give
  ''' 1.25 × 10 + 1.25 × 10 = 25.0 A with max_string "1.25*10.0 + 1.25*10.0"; against a limit of 30
  ''' the result is "25.0 &lt; 30.0".
  ''' </summary>
  Public Function GetPVAMaxShortCircuitCurrentValues(ByRef mppt_name As String, ByRef max_string As String, ByRef condition1 As String, ByRef condition2 As String, ByRef result As String) As Double
    'After installer must make sure that the maximum input current (which may be summed when 
    'inputs are shared], for each MPP Tracker is possibly lower than the short circuit current limit 
    '(calculations is same to maximum input)   
    Dim max_i As Double = 0
    For Each mppt As MPPT In Me.SubNodes.OfType(Of MPPT)
      Dim i As Double = 0
      Dim s As String = ""
      For Each pvstring As PVString In mppt.SubNodes
        If pvstring.NoOfModulesFinal > 0 Then
          i = i + 1.25 * pvstring.I_sc_STC
          If s = "" Then
            s = s + String.Format("1.25*{0:N1}", pvstring.I_sc_STC)
          Else
            s = s + String.Format(" + 1.25*{0:N1}", pvstring.I_sc_STC)
          End If
        End If
      Next
      ' As in the other checks, ties keep the earlier tracker and all-zero sums leave the ByRef
      ' name and formula unchanged.
      If i > max_i Then
        max_i = i
        mppt_name = mppt.ShortName
        max_string = s
      End If
    Next

    condition1 = "Ipva,scmax < Imppt,scmax"
    condition2 = "Πρέπει :  <i>I<sub>PVA,scmax</sub> < I<sub>MPPT,scmax</sub></i>"

    ' I_MPPT_scmax falls back to I_MPPT_max when the model reports 0, so a model without a
    ' short-circuit limit is checked against its input-current limit instead.
    If max_i < Me.I_MPPT_scmax Then
      result = String.Format("{0:N1} < {1:N1}", max_i, Me.I_MPPT_scmax)
    Else
      result = String.Format("{0} !!!", VelmeMex.Applications.SimpleLocalization.L("Not valid", "Δεν ισχύει"))
    End If

    Return max_i
  End Function
  ''' <summary>
  ''' Reruns the short-circuit scan and returns only the worst tracker's 1.25-scaled sum.
  ''' </summary>
  Public ReadOnly Property I_PVA_SC_MAX As Double
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVAMaxShortCircuitCurrentValues(mppt_name, max_string, condition1, condition2, result)

      Return v
    End Get
  End Property
  ''' <summary>
  ''' Returns the ShortName of the tracker with the largest scaled short-circuit sum, or "".
  ''' </summary>
  Public ReadOnly Property I_PVA_SC_MAX_MPPT_NAME As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVAMaxShortCircuitCurrentValues(mppt_name, max_string, condition1, condition2, result)

      Return mppt_name
    End Get
  End Property
  ''' <summary>
  ''' Returns the fixed text "Ipva,scmax &lt; Imppt,scmax".
  ''' </summary>
  Public ReadOnly Property I_PVA_SC_MAX_CONDITION1 As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVAMaxShortCircuitCurrentValues(mppt_name, max_string, condition1, condition2, result)

      Return condition1
    End Get
  End Property
  ''' <summary>
  ''' Returns the short-circuit verdict text.
  ''' </summary>
  Public ReadOnly Property I_PVA_SC_MAX_RESULT As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVAMaxShortCircuitCurrentValues(mppt_name, max_string, condition1, condition2, result)

      Return result
    End Get
  End Property

  ''' <summary>
  ''' Sums kWp per MPPT child and compares the largest sum with P_MPPT_max_final. Unlike the current
  ''' checks, strings are filtered by positive kWp rather than by module count. max_string holds
  ''' just the winning total; for example, two 3.3 kWp strings give "6.6 kWp", and against a 7.5
  ''' limit the result is "6.6 &lt; 7.5".
  ''' </summary>
  Public Function GetPVArrayMaxDCPowerValues(ByRef mppt_name As String, ByRef max_string As String, ByRef condition1 As String, ByRef condition2 As String, ByRef result As String) As Double
    Dim max_P As Double = 0
    For Each mppt As MPPT In Me.SubNodes.OfType(Of MPPT)
      Dim p As Double = 0
      For Each pvstring As PVString In mppt.SubNodes
        If pvstring.kWp > 0 Then
          p = p + pvstring.kWp
        End If
      Next
      If p > max_P Then
        max_P = p
        mppt_name = mppt.ShortName
        max_string = String.Format("{0:N1} kWp", max_P)
      End If
    Next

    condition1 = "Ppva.max < Pmppt.max"
    condition2 = "Πρέπει :  <i>P<sub>PVA,max</sub> < P<sub>MPPT,max</sub></i>"

    ' The limit is the model's P_MPPT_max_final, not P_MPPT_max; without a model it is 0 and the
    ' check fails.
    If max_P < Me.P_MPPT_max_final Then
      result = String.Format("{0:N1} < {1:N1}", max_P, Me.P_MPPT_max_final)
    Else
      result = String.Format("{0} !!!", VelmeMex.Applications.SimpleLocalization.L("Not valid", "Δεν ισχύει"))
    End If

    Return max_P
  End Function
  ''' <summary>
  ''' Reruns the power scan and returns only the largest per-tracker kWp sum.
  ''' </summary>
  Public ReadOnly Property P_PVA_MAX As Double
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVArrayMaxDCPowerValues(mppt_name, max_string, condition1, condition2, result)

      Return v
    End Get
  End Property
  ''' <summary>
  ''' Returns the ShortName of the tracker with the largest kWp sum, or "".
  ''' </summary>
  Public ReadOnly Property P_PVA_MAX_MPPT_NAME As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVArrayMaxDCPowerValues(mppt_name, max_string, condition1, condition2, result)

      Return mppt_name
    End Get
  End Property
  ''' <summary>
  ''' Returns the fixed text "Ppva.max &lt; Pmppt.max".
  ''' </summary>
  Public ReadOnly Property P_PVA_MAX_CONDITION1 As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVArrayMaxDCPowerValues(mppt_name, max_string, condition1, condition2, result)

      Return condition1
    End Get
  End Property
  ''' <summary>
  ''' Returns the power verdict text.
  ''' </summary>
  Public ReadOnly Property P_PVA_MAX_RESULT As String
    Get
      Dim mppt_name As String = ""
      Dim max_string As String = ""
      Dim condition1 As String = ""
      Dim condition2 As String = ""
      Dim result As String = ""

      Dim v As Double = GetPVArrayMaxDCPowerValues(mppt_name, max_string, condition1, condition2, result)

      Return result
    End Get
  End Property

  Public ReadOnly Property IsHybrid As Boolean
    Get
      If Me.Model Is Nothing Then Return False
      Return Me.Model.PVInverterTable.IsHybrid
    End Get
  End Property

  ''' <summary>
  ''' Rated apparent power is the model's Smax, or 0 without a model; the internal feeder, the
  ''' quantities line, Attributes and NameWithData all use this value.
  ''' </summary>
  Public Overrides ReadOnly Property kVA As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.Smax
    End Get
  End Property

  ''' <summary>
  ''' ITEM_NO, VOLTAGE and VALUE entries; VALUE shows kVA with no decimals, so 10 gives "10 kVA",
  ''' and VOLTAGE is "" without a model.
  ''' </summary>
  Public Overrides ReadOnly Property Attributes As Dictionary(Of String, String)
    Get
      Dim attr As New Dictionary(Of String, String)
      attr.Add("ITEM_NO", ShortName)
      attr.Add("VOLTAGE", Me.VOLTAGE_RATIO)
      attr.Add("VALUE", String.Format("{0:N0} kVA", kVA))
      Return attr
    End Get
  End Property

  ''' <summary>
  ''' Without a model, TransformerIsolated is returned rather than an empty value.
  ''' </summary>
  Public ReadOnly Property Topology As PVInverterTable.Topologies
    Get
      If Me.Model Is Nothing Then Return PVInverterTable.Topologies.TransformerIsolated
      Return Me.Model.PVInverterTable.Topology
    End Get
  End Property
  Public ReadOnly Property VOLTAGE_RATIO As String
    Get
      If Me.Model Is Nothing Then Return ""
      Return Me.Model.VOLTAGE_RATIO
    End Get
  End Property
  Public ReadOnly Property MPPT_DCVoltageRange As String
    Get
      If Me.Model Is Nothing Then Return ""
      Return Me.Model.MPPT_DCVoltageRange
    End Get
  End Property
  Public ReadOnly Property INPUT_VOLTAGE_MIN_AND_START As String
    Get
      If Me.Model Is Nothing Then Return ""

      Return ""
    End Get
  End Property
  Public ReadOnly Property ACRatedFrequencyAndVoltage As String
    Get
      If Me.Model Is Nothing Then Return ""
      Return Me.Model.PVInverterTable.ACRatedFrequencyAndVoltage
    End Get
  End Property
  Public ReadOnly Property P_dcr As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.P_dcr
    End Get
  End Property
  Public ReadOnly Property P_acr As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.P_acr
    End Get
  End Property
  Public ReadOnly Property Smax As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.Smax
    End Get
  End Property
  Public ReadOnly Property I_MPPT_max As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.I_MPPT_max
    End Get
  End Property
  Public ReadOnly Property P_MPPT_max As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.P_MPPT_max
    End Get
  End Property
  Public ReadOnly Property P_MPPT_max_final As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.P_MPPT_max_final
    End Get
  End Property
  ''' <summary>
  ''' When the model's short-circuit limit is 0 this falls back to I_MPPT_max; for example,
  ''' I_MPPT_scmax 0 and I_MPPT_max 13 give 13. Without a model the result is 0.
  ''' </summary>
  Public ReadOnly Property I_MPPT_scmax As Double
    Get
      Dim i As Double = 0
      If Me.Model Is Nothing Then Return 0
      i = Me.Model.I_MPPT_scmax
      If i = 0 Then i = I_MPPT_max
      Return i
    End Get
  End Property
  ''' <summary>
  ''' Upper bound for the open-circuit voltage check, read from the model's table; 0 without a
  ''' model.
  ''' </summary>
  Public ReadOnly Property MaxDCVoltage As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.PVInverterTable.MaxDCVoltage
    End Get
  End Property
  Public ReadOnly Property Dimensions As String
    Get
      If Me.Model Is Nothing Then Return ""
      Return Me.Model.Dimensions
    End Get
  End Property
  ''' <summary>
  ''' I_AC_max drives the rating lookups for the switch, MCB and RCD attribute sets.
  ''' </summary>
  Public ReadOnly Property I_AC_max As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.I_AC_max
    End Get

  End Property
  Public ReadOnly Property V_dcr As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.V_dcr
    End Get
  End Property
  Public ReadOnly Property V_acr As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.V_acr
    End Get
  End Property
  Public ReadOnly Property V_start As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.V_start
    End Get
  End Property
  Public ReadOnly Property Efficiency As Double
    Get
      If Me.Model Is Nothing Then Return 0
      Return Me.Model.Efficiency
    End Get
  End Property

  ''' <summary>
  ''' Localised type name chosen by SimpleLocalization.L from an English and a Greek text.
  ''' </summary>
  Public Overrides ReadOnly Property ObjectTypeName As String
    Get
      Return VelmeMex.Applications.SimpleLocalization.L("P/V String Inverter (AC Source)", "Αντιστροφέας Φ/Β Στοιχειοσειρών (Πηγή AC)")
    End Get
  End Property
  ''' <summary>
  ''' Only ShortName when no model is set; otherwise "ShortName, voltage ratio, kVA" with one
  ''' decimal, e.g. "INV1, &lt;ratio&gt;, 10.0 kVA".
  ''' </summary>
  Public Overrides ReadOnly Property NameWithData As String
    Get
      If Me.Model Is Nothing Then Return Me.ShortName
      Return String.Format("{0}, {1}, {2:N1} kVA", Me.ShortName, Me.VOLTAGE_RATIO, kVA)
    End Get
  End Property
  ''' <summary>
  ''' This count and InputsPerMPPT both default to 1 without a model, not 0.
  ''' </summary>
  Public ReadOnly Property NumberOfMPPTs As Integer
    Get
      If Me.Model Is Nothing Then Return 1
      Return Me.Model.NumberOfMPPTs
    End Get
  End Property
  Public ReadOnly Property InputsPerMPPT As Integer
    Get
      If Me.Model Is Nothing Then Return 1
      Return Me.Model.InputsPerMPPT
    End Get
  End Property
#End Region

#Region "OVERRIDING"

  ''' <summary>
  ''' Three phases select _ES.LowVoltageULL; any other phase count, including the no-model default
  ''' of 1, selects _ES.LowVoltageULN.
  ''' </summary>
  Public Overrides ReadOnly Property OutputVoltage As Double
    Get
      If Phases = 3 Then Return _ES.LowVoltageULL Else Return _ES.LowVoltageULN
    End Get
  End Property

  ''' <summary>
  ''' The phase count always follows the model's table, or 1 without a model; the setter has an
  ''' empty body, so assignments leave it unchanged.
  ''' </summary>
  Public Overrides Property Phases As Integer
    Get
      If Me.Model Is Nothing Then Return 1
      Return Me.Model.PVInverterTable.Phases
    End Get
    Set(value As Integer)
    End Set
  End Property
#End Region

#Region "DIAGRAM SCKETCH OVERVIEW"

  ''' <summary>
  ''' Each of these four flags is read from the model's table and is False without a model.
  ''' </summary>
  Public ReadOnly Property DCDisconnectionDevice As Boolean
    Get
      If Me.Model Is Nothing Then Return False
      Return Me.Model.PVInverterTable.DCDisconnectionDevice
    End Get
  End Property

  Public ReadOnly Property ACDisconnectionDevice As Boolean
    Get
      If Me.Model Is Nothing Then Return False
      Return Me.Model.PVInverterTable.ACDisconnectionDevice
    End Get
  End Property

  Public ReadOnly Property GroundFaultMonitoring As Boolean
    Get
      If Me.Model Is Nothing Then Return False
      Return Me.Model.PVInverterTable.GroundFaultMonitoring
    End Get
  End Property
  Public ReadOnly Property GridMonitoring As Boolean
    Get
      If Me.Model Is Nothing Then Return False
      Return Me.Model.PVInverterTable.GridMonitoring
    End Get
  End Property

  ''' <summary>
  ''' Draws the single-line sketch left to right from p01A, the lower-left corner, and p01B, which
  ''' should lie directly above it; their distance sets the height of the first two boxes. Later
  ''' boxes are squares of side IDS.BoxWidth separated by IDS.DistanceDx4. Me.Model is read without
  ''' a check, so a model must be assigned. For installations other than a photovoltaic park the
  ''' sketch continues down through the meters to the grid; batteries are drawn only when present.
  ''' </summary>
  Public Function GetDiagramScketch(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, ByVal p01B As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings) As VelmeMex.Drawings.FiguresGroup
    Dim fg As New VelmeMex.Drawings.FiguresGroup(Me)

    Dim dy As Double = p01A.Distance2D(p01B)
    Dim dx1 As Double = IDS.BoxWidth
    Dim dx2 As Double = IDS.MPPTWidth
    Dim dx4 As Double = IDS.DistanceDx4
    Dim dx5 As Double = IDS.DistanceDx5
    Dim TextHeight1 As Double = IDS.ElementTextHeight

    '-------------------------------------------------------------------------------------------
    'Capacitor
    '-------------------------------------------------------------------------------------------
    fg.AddFigures(GetCapacitorBoxPlusConnectionToDCACInverterBox(Document, p01A, p01B, IDS))

    '-------------------------------------------------------------------------------------------
    'DC/AC Inverter
    '-------------------------------------------------------------------------------------------
    Dim p02A As gPoint
    Dim p02B As gPoint
    ' Each box starts dx1 + dx4 to the right of the previous one, so the dx4 connector each helper
    ' draws from a box's right edge ends exactly at the next box.
    p02A = p01A.Polar(0, dx1 + dx4)
    p02B = p01B.Polar(0, dx1 + dx4)

    fg.AddFigures(GetDCToACInverterBoxPlusConnectionToFilterBox(Document, p02A, p02B, IDS))

    '----------------------------------------------------------------------------------------         
    'Line filter
    '----------------------------------------------------------------------------------------
    Dim p03A As gPoint
    Dim p03B As gPoint
    ' The filter square is raised by dy/2 − dx1/2 so it is vertically centred on the taller boxes;
    ' for example, dy 60 and dx1 40 give a 10-unit offset and a square spanning 10 to 50.
    p03A = p02A.Polar(0, dx1 + dx4).Polar(PIdiv2, (dy / 2) - (dx1 / 2))
    p03B = p03A.Polar(PIdiv2, dx1)

    ' These four points are filled by reference. After each helper call, p03AA/p03AB hold the
    ' horizontal output connector of the last box drawn, and p03BA/p03BB hold a downward one.
    ' Following helpers are positioned from these points or read them, so the calls must stay in
    ' this order.
    Dim p03AA As New gPoint(0, 0)
    Dim p03AB As New gPoint(0, 0)
    Dim p03BA As New gPoint(0, 0)
    Dim p03BB As New gPoint(0, 0)

    fg.AddFigures(GetFilterBoxPlusConnectionToRelayBox(Document, p03A, p03B, IDS, p03AA, p03AB))

    ' pM1 is the midpoint of the filter's output connector. An ellipse marks it, and a line
    ' starting 10 below it runs down to dx1/2 + 2·dx4, ending in a filled triangle whose tip is at
    ' ps2.
    Dim pM1 As gPoint = gPoint.MidPoint(p03AA, p03AB)
    Dim ps1 As gPoint = pM1.Polar(PI3div2, 10)
    Dim ps2 As gPoint = pM1.Polar(PI3div2, dx1 / 2 + 2 * dx4)


    fg.AddFigure(New vdEllipse(Document.vdDoc, pM1, 5, 10, 2 * System.Math.PI, 0, 2 * System.Math.PI))
    fg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(ps1, ps2)))

    Dim ps3 As gPoint = ps2.Polar(System.Math.PI / 3, 4)
    Dim ps4 As gPoint = ps2.Polar(2 * System.Math.PI / 3, 4)
    fg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(ps2, ps3, ps4)) With {.HatchProperties = New vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)})


    Dim p04A As gPoint = p03A.Polar(0, dx1 + dx4)
    Dim p04B As gPoint = p04A.Polar(PIdiv2, dx1)
    fg.AddFigures(GetGridParalelRelayBoxPlusConnectionToSurgeBox(Document, p04A, p04B, IDS, p03AA, p03AB))

    ' At this point p03AA is the relay's right-middle point, so ps1 moves back half a box to the
    ' relay's centre. The dashed line runs down to the control unit, and the triangle's tip sits
    ' on the relay's bottom edge with its base below.
    ps1 = p03AA.Polar(System.Math.PI, dx1 / 2)
    ps2 = ps1.Polar(PI3div2, dx1 / 2 + 2 * dx4)
    fg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(ps1, ps2)) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10})

    Dim pM3a As gPoint = ps1.Polar(PI3div2, dx1 / 2)
    Dim pM3b As gPoint = pM3a.Polar(-System.Math.PI / 3, 4)
    Dim pM3c As gPoint = pM3a.Polar(-2 * System.Math.PI / 3, 4)
    fg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(pM3a, pM3b, pM3c)) With {.HatchProperties = New vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)})

    '2b. Boxes - Surge Protection                                                                                                                           
    Dim p05A As gPoint = p04A.Polar(0, dx1 + dx4)
    Dim p05B As gPoint = p05A.Polar(PIdiv2, dx1)
    fg.AddFigures(GetSurgeProtectionBox(Document, p05A, p05B, IDS, p03AA, p03AB))
    ' The control unit box sits dx1 + 2·dx4 below the filter and is 2·dx1 + dx4 wide, spanning the
    ' filter box, the relay box and the gap between them.
    Dim p06A As gPoint = p03A.Polar(PI3div2, dx1 + 2 * dx4)
    Dim p06B As gPoint = p06A.Polar(PIdiv2, dx1)
    fg.AddFigure(New vdRect(Document.vdDoc, p06A, 2 * dx1 + dx4, dx1, 0))
    fg.AddFigure(New vdText(Document.vdDoc, "Control unit", p06B.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    '-------------------------------------------------------------------------------------------

    'Connection to battery box and surplus box                                                                                                              
    Dim ibounds As Box = fg.GetBoundingBox(True)
    ' The dashed outer frame is derived from the bounds of everything drawn so far. Its right edge
    ' lands dx5 past the bounds, its top dx5 above and its bottom 2·dx5 below, while its left edge
    ' extends dx2 + dx1 + 2·dx4 + dx5 beyond them.
    Dim dx As Double = ibounds.Width + dx2 + dx1 + 2 * dx4 + 2 * dx5
    Dim dy2 As Double = ibounds.Height + 3 * dx5
    Dim p07A As gPoint = ibounds.LowerRight.Polar(System.Math.PI, ibounds.Width + dx2 + dx4 + dx1 + dx4 + dx5).Polar(PI3div2, dx5 * 2)
    Dim p07B As gPoint = p07A.Polar(PIdiv2, dy2)

    fg.AddFigure(New vdRect(Document.vdDoc, p07A, dx, dy2, 0) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20})

    ' Three labels above the frame, from top to bottom ShortName, manufacturer and model name,
    ' each line TextHeight1 + 3 above the one below.
    fg.AddFigure(New vdText(Document.vdDoc, Me.ShortName, p07B.Polar(PIdiv2, 2 * TextHeight1 + 9), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.AddFigure(New vdText(Document.vdDoc, Me.Model.PVInverterTable.ManufacturerName, p07B.Polar(PIdiv2, TextHeight1 + 6), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.AddFigure(New vdText(Document.vdDoc, Me.Model.Name, p07B.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))

    '--------------------------------------------------------------                                                                                         
    '(Sn, Pdc, Vdc
    Dim p07C As gPoint = p07B.Polar(0, dx - 40).Polar(PI3div2, 40)
    ' The rating block is centred 40 units in from the frame's right edge and 40 below its top.
    ' Its four lines are stacked the same way as the frame labels: Sn and Pdc with two decimals,
    ' the voltage ratio, and the MPPT DC voltage range.
    fg.AddFigure(New vdText(Document.vdDoc, String.Format("Sn = {0:N2} kVA", Model.Smax), p07C.Polar(PIdiv2, 3 * TextHeight1 + 12), TextHeight1, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.AddFigure(New vdText(Document.vdDoc, String.Format("Pdc = {0:N2} kW", Model.P_dcr), p07C.Polar(PIdiv2, 2 * TextHeight1 + 9), TextHeight1, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.AddFigure(New vdText(Document.vdDoc, String.Format("{0}", Me.VOLTAGE_RATIO), p07C.Polar(PIdiv2, TextHeight1 + 6), TextHeight1, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.AddFigure(New vdText(Document.vdDoc, String.Format("{0}", Model.MPPT_DCVoltageRange), p07C.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))


    '######################################################################################################                                                 
    'Batteries                                                                                                                                              
    'Drawing of batteries if they exist                                                                                                                     
    If Me.GetBatteries.Count > 0 Then
      ' Anchor points for the battery RS485 run: p1C is 30 below the frame at the x of the surge
      ' box's output end, p2C lies dx1 + dx4 below that end, and p3C lies 3·dx1 + 3·dx4 to the
      ' right of p2C.
      Dim p1C As New gPoint(p03AB.x, p07A.y - 30)
      Dim p2C As New gPoint(p03AB.x, p03AB.y - dx1 - dx4)
      Dim p3C As gPoint = p2C.Polar(0, 3 * dx1 + 3 * dx4)
      fg.AddSubGroup(GetBatteryBoxPlusConnectionsToInverter(Document, p07A, p1C, p2C, p3C, IDS))
    End If

    '######################################################################################################                                                 
    '4.Cable Surplus box -> AC Main Panel (to counter [internal unit])                                                                                      
    '******************************************************************************************************                                                 
    Dim dxpol As Double = 100
    ' The connector from the surge box is extended to 25 units past its returned end.
    Dim p3P1 As gPoint = p03AB.Polar(0, 25)
    Dim p3P2 As gPoint = p3P1.Polar(0, 25)
    fg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p03AA, p3P1)))
    '4a. AC Panel Box - Counter 1 (Internal)                                                                                                                
    Dim pM4 As gPoint = p03AB.Polar(PI3div2, dx1 / 2)
    ' The AC panel frame is one box high and centred on the surge connector, from dx1/2 below it
    ' to dx1/2 above. Its helper reads the incoming p03AB to place the MCB and switch, then
    ' overwrites it with the panel's own output.
    Dim p4B As gPoint = p03AB.Polar(PIdiv2, dx1 / 2)
    fg.AddFigures(GetACPanelBoxPlusConnectionToCounter1Box(Document, pM4, p4B, IDS, p03AA, p03AB))

    ' Meters, connection box and grid are drawn only when the installation kind is not a
    ' photovoltaic park; a park sketch ends at the AC panel.
    If _ES.PhotoVoltaicInstallation <> Settings.PhotoVoltaicInstallationKind.PhotoVoltaicPark Then

      '4b. Counter 1 Box - Connection Box                                                                                                                   
      Dim p5A As gPoint = pM4.Polar(0, dxpol + 2 * dx4)
      Dim p5B As gPoint = p5A.Polar(PIdiv2, dx1)
      fg.AddFigures(GetCounter1BoxPlusConnectionToConnectionBox(Document, p5A, p5B, IDS, p03AA, p03AB))

      '4c. Connection Box                                                                                                                                   
      Dim p03P As gPoint = p03AA.Polar(0, 15)
      Dim p03P2 As gPoint = p03P.Polar(0, 20)
      ' The connection box is the next square to the right of meter 1; its helper sets both the
      ' horizontal and the downward connection points.
      Dim p6A As gPoint = p5A.Polar(0, dx1 + dx4)
      fg.AddFigures(GetConnectionBoxPlusConnections(Document, p6A, IDS, p03AA, p03AB, p03BA, p03BB))

      '######################################################################################################                                                 
      '4. Cable Main Panel -> Circuit Breaker, AC Panel                                                                                                       
      Dim dxK1 As Double = 15
      ' The switchboard symbol goes 15 units past the connection box's right connector; its label
      ' shows the owning Pinakas's ShortName only when one is set.
      Dim CBPos As gPoint = p03AB.Polar(0, dxK1)
      Dim p0 As gPoint = CBPos.Polar(System.Math.PI, 26.25).Polar(PIdiv2, 9)
      Dim SCBlock As vdBlock = Document.LoadBlock(BlockFullPath("_switchboard.DWG"), "")
      fg.AddFigure(Document.InsertBlock(SCBlock, CBPos, 0, 3, "0", "", Nothing, True))
      '*************************************************************************************                                                               
      If Me IsNot Nothing AndAlso Me.Pinakas IsNot Nothing Then
        fg.AddFigure(New vdText(Document.vdDoc, Me.Pinakas.ShortName, p0.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
      End If
      '--------------------------------------------------------------                                                                                       

      Dim p07 As gPoint = p6A
      ' With batteries, a smart meter box goes below the connection box and takes over the
      ' downward connection points. Otherwise p07 stays at the connection box, so meter 2 follows
      ' directly below whichever box is last.
      If Me.GetBatteries.Count > 0 Then
        p07 = p6A.Polar(PI3div2, dx1 + dx4)
        fg.AddFigures(GetSmartMeterBoxPlusConnectionToSmartBox(Document, p07, IDS, p03BA, p03BB))
      End If
      '-------------------------------------------------------------------------------------------------                                                     
      ' Line grid limit network / user                                                                                                                             
      Dim pm8 As gPoint = gPoint.MidPoint(p03BA, p03BB)
      Dim p8D1 As gPoint = pm8.Polar(System.Math.PI, 3 * dx1)
      Dim p8D2 As gPoint = pm8.Polar(0, 2 * dx1)
      fg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p8D1, p8D2)) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20, .PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Red), .PenWidth = 1})
      fg.AddFigure(New vdText(Document.vdDoc, "οριο δικτύου / χρήστη", p8D1.Polar(PIdiv2, 3), 1.5 * TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing) With {.PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Red)})  'κόκκινη γραμμή - όριο δικτύο χρήστη                                                                            
      '-------------------------------------------------------------------------------------------------                                                     
      Dim p9 As gPoint = p07.Polar(PI3div2, dx1 + dx4)

      ' Meter 2 sits one box plus gap below p07 and hands its downward connector on through the
      ' ByRef points; the grid box goes a further dx1 + dx4 below.
      fg.AddFigures(GetCounter2BoxPlusConnectionToDEDDHE(Document, p9, IDS, p03BA, p03BB))

      Dim p08 As gPoint = p9.Polar(PI3div2, dx1 + dx4)
      fg.AddFigures(GetDEDDHEBox(Document, p08, IDS))
    End If

    Return fg
  End Function

#Region "DRAWING METHODS"

  ''' <summary>
  ''' Draws a dx1-by-dy rectangle at p01A labelled above p01B, a capacitor block centred in it, and
  ''' a dx4 connector from the midpoint of its right edge. BlockFullPath resolves the block file
  ''' name.
  ''' </summary>
  Private Function GetCapacitorBoxPlusConnectionToDCACInverterBox(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, ByVal p01B As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)

    Dim dy As Double = p01A.Distance2D(p01B)
    Dim dx1 As Double = IDS.BoxWidth
    Dim dx4 As Double = IDS.DistanceDx4
    Dim TextHeight1 As Double = IDS.ElementTextHeight

    Dim CapacitorBlock As vdBlock = Document.LoadBlock(BlockFullPath("_capacitor.DWG"), "")
    Dim p1C01 As gPoint = gPoint.MidPoint(p01A, p01B).Polar(0, dx1)
    Dim p1C02 As gPoint = p1C01.Polar(0, dx4)

    fg.Add(New vdRect(Document.vdDoc, p01A, dx1, dy, 0))
    fg.Add(New vdText(Document.vdDoc, "Capacitor", p01B.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(p1C01, p1C02)))
    Dim pBlockRef01 As gPoint = p1C01.Polar(System.Math.PI, dx1 / 2)
    fg.Add(Document.InsertBlock(CapacitorBlock, pBlockRef01, 0, 3, "0", "", Nothing, True))

    Return fg
  End Function

  ''' <summary>
  ''' Same size and layout as the capacitor box, with a transistor block centred in the box and the
  ''' connector leading on to the filter.
  ''' </summary>
  Private Function GetDCToACInverterBoxPlusConnectionToFilterBox(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, ByVal p01B As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)
    Dim dy As Double = p01A.Distance2D(p01B)
    Dim dx1 As Double = IDS.BoxWidth
    Dim dx4 As Double = IDS.DistanceDx4


    Dim TextHeight1 As Double = IDS.ElementTextHeight

    Dim TransistorBlock As vdBlock = Document.LoadBlock(BlockFullPath("_transistor.DWG"), "")
    Dim p2C01 As gPoint = gPoint.MidPoint(p01A, p01B).Polar(0, dx1)
    Dim p2C02 As gPoint = p2C01.Polar(0, dx4)

    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(p2C01, p2C02)))

    fg.Add(New vdRect(Document.vdDoc, p01A, dx1, dy, 0))
    fg.Add(New vdText(Document.vdDoc, "DC/AC inverter", p01B.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(p2C01, p2C02)))
    Dim pBlockRef02 As gPoint = p2C01.Polar(System.Math.PI, dx1 / 2)
    fg.Add(Document.InsertBlock(TransistorBlock, pBlockRef02, 0, 3, "0", "", Nothing, True))
    Return fg
  End Function

  ''' <summary>
  ''' The filter box is a dx1 square; pM1/pM2 return its dx4 output connector from the midpoint of
  ''' its right edge. A choke block at scale 2 sits a third of the width from the left edge, and a
  ''' capacitor block at scale 1.5 sits two thirds across.
  ''' </summary>
  Private Function GetFilterBoxPlusConnectionToRelayBox(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, ByVal p01B As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings, ByRef pM1 As gPoint, ByRef pM2 As gPoint) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)

    Dim TextHeight As Double = IDS.ElementTextHeight
    Dim capacitorBlock As vdBlock = Document.LoadBlock(BlockFullPath("_capacitor.DWG"), "")
    Dim chockBlock As vdBlock = Document.LoadBlock(BlockFullPath("_choke.DWG"), "")

    pM1 = gPoint.MidPoint(p01A, p01B).Polar(0, IDS.BoxWidth)
    pM2 = pM1.Polar(0, IDS.DistanceDx4)

    fg.Add(New vdRect(Document.vdDoc, p01A, IDS.BoxWidth, IDS.BoxWidth, 0))
    fg.Add(New vdText(Document.vdDoc, "Line filter", p01B.Polar(PIdiv2, 3), TextHeight, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(pM1, pM2)))

    Dim pBlockRef03 As gPoint = pM1.Polar(System.Math.PI, 2 * IDS.BoxWidth / 3)
    fg.Add(Document.InsertBlock(chockBlock, pBlockRef03, 0, 2.0, "0", "", Nothing, True))

    Dim pBlockRef04 As gPoint = pM1.Polar(System.Math.PI, IDS.BoxWidth / 3)
    fg.Add(Document.InsertBlock(capacitorBlock, pBlockRef04, 0, 1.5, "0", "", Nothing, True))

    Return fg
  End Function

  ''' <summary>
  ''' The relay box uses the same square layout, with a relay switch block at its centre; pM1/pM2
  ''' return its dx4 output connector, which is also drawn.
  ''' </summary>
  Private Function GetGridParalelRelayBoxPlusConnectionToSurgeBox(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, ByVal p01B As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings, ByRef pM1 As gPoint, ByRef pM2 As gPoint) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)

    pM1 = gPoint.MidPoint(p01A, p01B).Polar(0, IDS.BoxWidth)
    pM2 = pM1.Polar(0, IDS.DistanceDx4)

    fg.Add(New vdRect(Document.vdDoc, p01A, IDS.BoxWidth, IDS.BoxWidth, 0))
    fg.Add(New vdText(Document.vdDoc, "Grid parallel relay", p01B.Polar(PIdiv2, 3), IDS.ElementTextHeight, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(pM1, pM2)))

    Dim pBlockRef05 As gPoint = pM1.Polar(System.Math.PI, IDS.BoxWidth / 2)
    Dim RelayBlock As vdBlock = Document.LoadBlock(BlockFullPath("_relay_switch.DWG"), "")
    fg.Add(Document.InsertBlock(RelayBlock, pBlockRef05, 0, 1, "0", "", Nothing, True))

    Return fg
  End Function

  ''' <summary>
  ''' The surge box returns a 2·dx4 connector but draws no line for it; the caller draws the
  ''' continuation. The SPD block sits half a box in from the right edge and BoxWidth/4 + 5 above
  ''' the connector's height.
  ''' </summary>
  Private Function GetSurgeProtectionBox(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, ByVal p01B As VectorDraw.Geometry.gPoint,
                                         IDS As InverterDiagramSettings, ByRef pM1 As gPoint, ByRef pM2 As gPoint) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)

    pM1 = gPoint.MidPoint(p01A, p01B).Polar(0, IDS.BoxWidth)
    pM2 = pM1.Polar(0, 2 * IDS.DistanceDx4)

    Dim pBlockRef05 As gPoint = pM1.Polar(System.Math.PI, IDS.BoxWidth / 2).Polar(PIdiv2, IDS.BoxWidth / 4 + 5)

    fg.Add(New vdRect(Document.vdDoc, p01A, IDS.BoxWidth, IDS.BoxWidth, 0))
    fg.Add(New vdText(Document.vdDoc, "Surge protection", p01B.Polar(PIdiv2, 3), IDS.ElementTextHeight, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))

    Dim surgeblock As vdBlock = Document.LoadBlock(BlockFullPath("_ac_spd.DWG"), "")
    fg.Add(Document.InsertBlock(surgeblock, pBlockRef05, 0, 1, "0", "", Nothing, True))

    Return fg
  End Function

  ''' <summary>
  ''' Dashed frame 100 wide and dx1 high, labelled "{ShortName}.ACPanel" to match the internal
  ''' panel's name from the constructor. The incoming pM2 must still be the previous box's output
  ''' end: the MCB goes 25 and the switch 50 past it, before pM1/pM2 are replaced with the frame's
  ''' 2·dx4 output connector.
  ''' </summary>
  Private Function GetACPanelBoxPlusConnectionToCounter1Box(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, ByVal p01B As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings, ByRef pM1 As gPoint, ByRef pM2 As gPoint) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)
    Dim dy As Double = p01A.Distance2D(p01B)
    Dim dx1 As Double = IDS.BoxWidth
    Dim dx4 As Double = IDS.DistanceDx4
    Dim TextHeight1 As Double = IDS.ElementTextHeight
    Dim TextHeightCables As Double = IDS.CableTextHeight

    Dim dx4Box2 As Double = 100
    Dim mcbBlock As vdBlock = Document.LoadBlock(BlockFullPath("_mcb.DWG"), "")
    Dim switchBlock As vdBlock = Document.LoadBlock(BlockFullPath("_ac_load_switch.DWG"), "")
    Dim p4C01 As gPoint = pM2.Polar(0, 25)
    Dim p4C02 As gPoint = p4C01.Polar(0, 25)
    pM1 = gPoint.MidPoint(p01A, p01B).Polar(0, dx4Box2)
    pM2 = pM1.Polar(0, 2 * dx4)

    fg.Add(New vdRect(Document.vdDoc, p01A, dx4Box2, dx1, 0) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20})
    fg.Add(New vdText(Document.vdDoc, String.Format("{0}.ACPanel", Me.ShortName), p01B.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))

    ' Block attributes: the MCB shows "{Phases}xC{rating}A" and the switch "{Phases+1}x{rating}A",
    ' both rated from I_AC_max.
    fg.Add(Document.InsertBlock(mcbBlock, p4C01, 0, 1, "0", "", GetAttributesForMCB, True))
    fg.Add(Document.InsertBlock(switchBlock, p4C02, 0, 1, "0", "", GetAttributesForSwitch, True))

    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(pM1, pM2)))

    'Cables                                                                                                                                               
    If Me IsNot Nothing AndAlso Me.Circuit IsNot Nothing Then
      Dim p0 As gPoint = gPoint.MidPoint(pM1, pM2).Polar(PIdiv2, 0.5 * TextHeightCables)
      Dim p1 As gPoint = gPoint.MidPoint(pM1, pM2).Polar(PI3div2, 1.5 * TextHeightCables)
      fg.Add(New vdText(Document.vdDoc, Me.Circuit.Cable.Form, p0, TextHeightCables, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
      fg.Add(New vdText(Document.vdDoc, String.Format("L={0:N1} m", Me.Circuit.Cable.Length), p1, TextHeightCables, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
    End If

    Return fg
  End Function

  ''' <summary>
  ''' Meter 1 is a dashed square with a two-line label above it and a kWh meter block 15 in from its
  ''' left edge at mid height; pM1/pM2 return its dx4 right-hand connector.
  ''' </summary>
  Private Function GetCounter1BoxPlusConnectionToConnectionBox(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, ByVal p01B As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings, ByRef pM1 As gPoint, ByRef pM2 As gPoint) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)
    Dim TextHeight1 As Double = IDS.ElementTextHeight

    pM1 = gPoint.MidPoint(p01A, p01B).Polar(0, IDS.BoxWidth)
    pM2 = pM1.Polar(0, IDS.DistanceDx4)
    fg.Add(New vdRect(Document.vdDoc, p01A, IDS.BoxWidth, IDS.BoxWidth, 0) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20})
    fg.Add(New vdText(Document.vdDoc, "Μετρητής 1", p01B.Polar(PIdiv2, 6 + TextHeight1), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(New vdText(Document.vdDoc, "Αυτοπαραγωγού", p01B.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(pM1, pM2)))
    Dim counter1Block As vdBlock = Document.LoadBlock(BlockFullPath("_kwh_meter.DWG"), "")
    fg.Add(Document.InsertBlock(counter1Block, gPoint.MidPoint(p01A, p01B).Polar(0, 15), 0, 1, "0", "", Nothing, True))
    Return fg
  End Function

  ''' <summary>
  ''' Takes only the lower-left corner and derives the top-left from it; pM3/pM4 return a dx4
  ''' connector hanging down from the midpoint of the bottom edge, which the caller uses for the
  ''' boundary line and the next box.
  ''' </summary>
  Private Function GetCounter2BoxPlusConnectionToDEDDHE(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings, ByRef pM3 As gPoint, ByRef pM4 As gPoint) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)
    Dim p01B As gPoint = p01A.Polar(PIdiv2, IDS.BoxWidth)

    pM3 = p01A.Polar(0, IDS.BoxWidth / 2)
    pM4 = pM3.Polar(PI3div2, IDS.DistanceDx4)
    fg.Add(New vdRect(Document.vdDoc, p01A, IDS.BoxWidth, IDS.BoxWidth, 0) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20})

    fg.Add(New vdText(Document.vdDoc, "Μετρητής 2 (ΔΕΔΔΗΕ)", p01B.Polar(PIdiv2, 3), IDS.ElementTextHeight, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))

    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(pM3, pM4)))

    Dim counter1Block As vdBlock = Document.LoadBlock(BlockFullPath("_kwh_meter.DWG"), "")
    fg.Add(Document.InsertBlock(counter1Block, gPoint.MidPoint(p01A, p01B).Polar(0, 15), 0, 1, "0", "", Nothing, True))
    Return fg
  End Function


  ''' <summary>
  ''' Same square and downward connector as meter 2, but with a large "S" of height BoxWidth/2
  ''' centred in the box instead of a block.
  ''' </summary>
  Private Function GetSmartMeterBoxPlusConnectionToSmartBox(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings, ByRef pM3 As gPoint, ByRef pM4 As gPoint) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)
    Dim TextHeight1 As Double = IDS.ElementTextHeight

    Dim p01C As gPoint = p01A.Polar(PIdiv2, IDS.BoxWidth)

    pM3 = p01A.Polar(0, IDS.BoxWidth / 2)
    pM4 = pM3.Polar(PI3div2, IDS.DistanceDx4)

    Dim pMS As gPoint = pM3.Polar(PIdiv2, IDS.BoxWidth / 2)
    fg.Add(New vdRect(Document.vdDoc, p01A, IDS.BoxWidth, IDS.BoxWidth, 0) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20})

    fg.Add(New vdText(Document.vdDoc, "Αισθητήρας διεύθυνσης", p01C.Polar(PIdiv2, 6 + TextHeight1), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(New vdText(Document.vdDoc, "Smart meter", p01C.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))

    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(pM3, pM4)))

    fg.Add(New vdText(Document.vdDoc, "S", pMS, IDS.BoxWidth / 2, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerCen, Nothing))

    Return fg
  End Function

  ''' <summary>
  ''' A junction dot at the box centre joins a line down to pM4 and a line right to pM2, each ending
  ''' dx4 past the edge; an AC load switch block sits on the midpoint of the left edge. All four
  ''' ByRef points are overwritten.
  ''' </summary>
  Private Function GetConnectionBoxPlusConnections(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings,
                                                   ByRef pM1 As gPoint, ByRef pM2 As gPoint, ByRef pM3 As gPoint, ByRef pM4 As gPoint) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)
    Dim TextHeight1 As Double = IDS.ElementTextHeight

    Dim p01B As gPoint = p01A.Polar(PIdiv2, IDS.BoxWidth)

    pM1 = gPoint.MidPoint(p01A, p01B).Polar(0, IDS.BoxWidth)
    pM2 = pM1.Polar(0, IDS.DistanceDx4)

    pM3 = p01A.Polar(0, IDS.BoxWidth / 2)
    pM4 = pM3.Polar(PI3div2, IDS.DistanceDx4)

    Dim p01C As gPoint = gPoint.MidPoint(p01A, p01B)
    Dim pF2 As gPoint = p01C.Polar(0, IDS.BoxWidth / 2)

    fg.Add(New vdRect(Document.vdDoc, p01A, IDS.BoxWidth, IDS.BoxWidth, 0) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20})

    fg.Add(New vdText(Document.vdDoc, "Κουτί διακλάδωσης &", p01B.Polar(PIdiv2, 6 + TextHeight1), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(New vdText(Document.vdDoc, "Διακόπτης απομόνωσης", p01B.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))

    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(pF2, pM4)))
    fg.Add(New vdPolyline(Document.vdDoc, New gPoints(pF2, pM2)))
    fg.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_ac_load_switch.DWG"), ""), p01C, 0, 1, "0", "", GetAttributesForSwitch, True))

    Dim c As Double = 1
    fg.Add(New vdCircle(Document.vdDoc, pF2, c) With {.HatchProperties = New vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)})

    Return fg
  End Function

  ''' <summary>
  ''' Dashed square with a Greek label above it and the grid block 10 above the midpoint of its
  ''' bottom edge; it returns no connection points because it ends the chain.
  ''' </summary>
  Private Function GetDEDDHEBox(ByVal Document As Drawings.Document, ByVal p01A As VectorDraw.Geometry.gPoint, IDS As InverterDiagramSettings) As List(Of vdFigure)
    Dim fg As New List(Of vdFigure)

    Dim p01B As gPoint = p01A.Polar(PIdiv2, IDS.BoxWidth)
    Dim pST As gPoint = p01A.Polar(0, IDS.BoxWidth / 2).Polar(PIdiv2, 10)

    Dim pNT As gPoint = p01B.Polar(0, IDS.BoxWidth / 2)

    fg.Add(New vdRect(Document.vdDoc, p01A, IDS.BoxWidth, IDS.BoxWidth, 0) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20})

    fg.Add(New vdText(Document.vdDoc, "Δίκτυο Χ.Τ.  ΔΕΔΔΗΕ", p01B.Polar(PIdiv2, 3), IDS.ElementTextHeight, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fg.Add(Document.InsertBlock(Document.LoadBlock(BlockFullPath("_grid.DWG"), ""), pST, 0, 1, "0", "", Nothing, True))

    Return fg
  End Function

  ''' <summary>
  ''' Call only when a battery exists, since item 0 becomes the group's owner. Battery frames are
  ''' MPPTWidth wide and 200 high; the first frame's lower-left corner is 250 below the inverter
  ''' frame's, and further frames repeat every MPPTWidth + 25 to the right. GetBatteries rebuilds
  ''' its list on each call, so it is rescanned per index.
  ''' </summary>
  Private Function GetBatteryBoxPlusConnectionsToInverter(ByVal Document As Drawings.Document, ByVal p01A_inverter As VectorDraw.Geometry.gPoint, ByVal pS1 As gPoint,
                                                          ByVal pS2 As gPoint, ByVal pS3 As gPoint, IDS As InverterDiagramSettings) As FiguresGroup

    Dim battery As Battery = Me.GetBatteries.Item(0)
    Dim fsg As New FiguresGroup(battery)

    Dim TextHeight1 As Double = IDS.ElementTextHeight
    Dim TextHeight2 As Double = IDS.CableTextHeight
    Dim TextHeight3 As Double = IDS.TerminalTextHeight
    Dim BatteryBlockInverter As vdBlock = Document.LoadBlock(BlockFullPath("_dc_source.DWG"), "")
    Dim dx1 As Double = IDS.MPPTWidth
    Dim dy2 As Integer = 200

    Dim p1ca As gPoint = p01A_inverter.Polar(PI3div2, dy2 + 50)
    Dim p1cb As gPoint = p1ca.Polar(PIdiv2, dy2)
    Dim p1cc As gPoint = p1ca.Polar(0, dx1 / 2)
    Dim p1cd As gPoint = p1cc.Polar(PIdiv2, dy2 / 4)
    Dim p1cb1 As gPoint = p1cc.Polar(PIdiv2, dy2 / 2)

    ' Terminal points on a frame's right edge sit 10, 20 and 40 below its top for BAT+, BAT− and
    ' COM; the p3 points mark the matching heights on a left edge and become line ends on the next
    ' frame.
    Dim p2ca As gPoint = p1cb.Polar(0, dx1).Polar(PI3div2, 10)
    Dim p2cb As gPoint = p2ca.Polar(PI3div2, 10)
    Dim p2cb1 As gPoint = p2ca.Polar(PI3div2, 30)
    Dim p3ca As gPoint = p1cb.Polar(PI3div2, 10)
    Dim p3cb As gPoint = p3ca.Polar(PI3div2, 10)
    Dim p3cb1 As gPoint = p3ca.Polar(PI3div2, 30)


    For i As Integer = 1 To Me.GetBatteries.Count
      Dim bat As Battery = Me.GetBatteries.Item(i - 1)
      fsg.AddFigure(New vdRect(Document.vdDoc, p1ca, dx1, dy2, 0) With {.LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 20})
      fsg.AddFigure(New vdText(Document.vdDoc, bat.ShortName, p1cb.Polar(PIdiv2, 2 * TextHeight1 + 9), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
      fsg.AddFigure(New vdText(Document.vdDoc, bat.Model.BatteryTable.ManufacturerName, p1cb.Polar(PIdiv2, TextHeight1 + 6), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))
      fsg.AddFigure(New vdText(Document.vdDoc, bat.Model.Name, p1cb.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, Nothing))

      '--------------------------------------------------------------                                                                                       

      fsg.AddFigure(New vdText(Document.vdDoc, String.Format("{0:N2} kWh", bat.Capacity), p1cd.Polar(PIdiv2, 2 * TextHeight1 + 9), TextHeight1, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
      fsg.AddFigure(New vdText(Document.vdDoc, String.Format("Vn={0:N0} V", bat.RatedVoltage), p1cd.Polar(PIdiv2, TextHeight1 + 6), TextHeight1, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
      fsg.AddFigure(New vdText(Document.vdDoc, String.Format("{0}", bat.VoltageRange), p1cd.Polar(PIdiv2, 3), TextHeight1, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))

      '--------------------------------------------------------------                                                                                       

      fsg.AddFigure(New vdText(Document.vdDoc, "BAT+", p2ca.Polar(System.Math.PI, 3), TextHeight3, VdConstHorJust.VdTextHorRight, VdConstVerJust.VdTextVerCen, Nothing))
      fsg.AddFigure(New vdText(Document.vdDoc, "BAT-", p2cb.Polar(System.Math.PI, 3), TextHeight3, VdConstHorJust.VdTextHorRight, VdConstVerJust.VdTextVerCen, Nothing))
      fsg.AddFigure(New vdText(Document.vdDoc, "COM", p2cb1.Polar(System.Math.PI, 3), TextHeight3, VdConstHorJust.VdTextHorRight, VdConstVerJust.VdTextVerCen, Nothing))

      ' From the second battery on, the terminal names are also written just inside the left edge,
      ' where the chain from the previous battery arrives.
      If i > 1 Then
        'Terminal labels on the left side of the following batteries
        fsg.AddFigure(New vdText(Document.vdDoc, "BAT+", p2ca.Polar(System.Math.PI, dx1 - 3), TextHeight3, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerCen, Nothing))
        fsg.AddFigure(New vdText(Document.vdDoc, "BAT-", p2cb.Polar(System.Math.PI, dx1 - 3), TextHeight3, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerCen, Nothing))
        fsg.AddFigure(New vdText(Document.vdDoc, "COM", p2cb1.Polar(System.Math.PI, dx1 - 3), TextHeight3, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerCen, Nothing))
      End If


      fsg.AddFigure(Document.InsertBlock(BatteryBlockInverter, p1cb1, 0, 5, "0", "", Nothing, True))
      ' The frame points always advance, but the terminal points advance only when another battery
      ' follows, so after the loop they remain on the last frame's right edge.
      p1ca = p1ca.Polar(0, dx1 + 25)
      p1cb = p1cb.Polar(0, dx1 + 25)
      p1cd = p1cd.Polar(0, dx1 + 25)
      p1cb1 = p1cb1.Polar(0, dx1 + 25)
      ' Neighbouring frames are linked across the 25-unit gap: BAT+ in red, BAT− dashed, COM in
      ' blue dashed.
      If i < Me.GetBatteries.Count Then
        'Draw lines for next battery                                                                                                                        
        p3ca = p3ca.Polar(0, dx1 + 25)
        p3cb = p3cb.Polar(0, dx1 + 25)
        p3cb1 = p3cb1.Polar(0, dx1 + 25)
        fsg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p2ca, p3ca)) With {.PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Red), .PenWidth = 1})
        fsg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p2cb, p3cb)) With {.PenWidth = 1, .LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10})
        fsg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p2cb1, p3cb1)) With {.PenWidth = 1, .PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Blue),
                                     .LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 5})
        p2ca = p2ca.Polar(0, dx1 + 25)
        p2cb = p2cb.Polar(0, dx1 + 25)
        p2cb1 = p2cb1.Polar(0, dx1 + 25)
      End If
    Next
    '------------------------------------------------------------------------                                                                               

    Dim p4C1a As gPoint = p2ca.Polar(0, 25)
    ' From the last battery, BAT+, BAT− and COM run right by 25, 35 and 55 and then vertically to
    ' the bottom of the inverter frame; the offsets keep the three risers apart, and each riser is
    ' labelled at its upper end.
    Dim p4C2a As gPoint = New gPoint(p4C1a.x, p01A_inverter.y)
    fsg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p2ca, p4C1a, p4C2a)) With {.PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Red), .PenWidth = 1})
    fsg.AddFigure(New vdText(Document.vdDoc, "BAT+", p4C2a.Polar(PIdiv2, 3), TextHeight3, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))

    Dim p4C1b As gPoint = p2cb.Polar(0, 35)
    Dim p4C2b As gPoint = New gPoint(p4C1b.x, p01A_inverter.y)
    fsg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p2cb, p4C1b, p4C2b)) With {.PenWidth = 1, .LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10})
    fsg.AddFigure(New vdText(Document.vdDoc, "BAT-", p4C2b.Polar(PIdiv2, 3), TextHeight3, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))

    Dim p4C1c As gPoint = p2cb1.Polar(0, 55)
    Dim p4C2c As gPoint = New gPoint(p4C1c.x, p01A_inverter.y)
    Dim p4C0c As gPoint = gPoint.MidPoint(p4C1c, p4C2c).Polar(System.Math.PI, 2)
    fsg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p2cb1, p4C1c, p4C2c)) With {.PenWidth = 1, .PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Blue), .LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10})
    fsg.AddFigure(New vdText(Document.vdDoc, "COM", p4C2c.Polar(PIdiv2, 3), TextHeight3, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
    ' Rotated a quarter turn so it reads along the COM riser, 2 units to its left.
    fsg.AddFigure(New vdText(Document.vdDoc, "RS485 & Enable", p4C0c, TextHeight2, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing) With {.Rotation = System.Math.PI / 2})

    ' A second COM line starts 15 right of the COM riser's top, drops to pS1's height, then
    ' follows pS1, pS2 and pS3 from the caller; it is labelled RS485 on its first horizontal run.
    Dim p5P1 As gPoint = p4C2c.Polar(0, 15)
    Dim p5P2 As gPoint = New gPoint(p5P1.x, pS1.y)
    fsg.AddFigure(New vdPolyline(Document.vdDoc, New gPoints(p5P1, p5P2, pS1, pS2, pS3)) With {.PenWidth = 1, .PenColor = New VectorDraw.Professional.vdObjects.vdColor(System.Drawing.Color.Blue), .LineType = Document.vdDoc.Document.LineTypes.FindName("DASHED"), .LineTypeScale = 10})
    fsg.AddFigure(New vdText(Document.vdDoc, "COM", p5P1.Polar(PIdiv2, 3), TextHeight3, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))
    fsg.AddFigure(New vdText(Document.vdDoc, "RS485", gPoint.MidPoint(p5P2, pS1).Polar(PIdiv2, 3), TextHeight2, VdConstHorJust.VdTextHorCenter, VdConstVerJust.VdTextVerBaseLine, Nothing))

    Return fsg
  End Function

#End Region

  ''' <summary>
  ''' Picks a rating from a fixed table at the index Math.Util.Find_N returns for I_AC_max; a
  ''' negative index leaves the rating at 0. The pole count is Phases + 1, so index 1 (40 A) on a
  ''' three-phase model gives "4x40A", and a negative index on a single-phase model gives "2x0A".
  ''' </summary>
  Public ReadOnly Property GetAttributesForSwitch() As Dictionary(Of String, String)
    Get
      Dim II As Double() = {25, 40, 63, 80, 100, 160, 200}
      Dim k As Integer = Math.Util.Find_N(II, I_AC_max)
      Dim I_n As Double = 0
      If k >= 0 Then I_n = II(k)
      Dim attr As New Dictionary(Of String, String)
      attr.Add("ITEM_NO", "")
      attr.Add("VALUE", String.Format("{0}x{1:N0}A", Me.Phases + 1, I_n))
      Return attr
    End Get

  End Property
  ''' <summary>
  ''' Same lookup over the MCB table, but the pole count is Phases and the rating carries a C
  ''' prefix, e.g. "3xC32A"; ICN is left empty.
  ''' </summary>
  Public ReadOnly Property GetAttributesForMCB() As Dictionary(Of String, String)
    Get
      Dim II As Double() = {10, 16, 20, 25, 32, 40, 50, 63, 80, 100, 160, 200}
      Dim k As Integer = Math.Util.Find_N(II, I_AC_max)
      Dim I_n As Double = 0
      If k >= 0 Then I_n = II(k)
      Dim attr As New Dictionary(Of String, String)
      attr.Add("ITEM_NO", "")
      attr.Add("VALUE", String.Format("{0}xC{1:N0}A", Me.Phases, I_n))
      attr.Add("ICN", "")
      Return attr
    End Get

  End Property
  ''' <summary>
  ''' Same lookup over a shorter RCD table with Phases + 1 poles, plus the fixed residual-current
  ''' attributes Type A and 30mA.
  ''' </summary>
  Public ReadOnly Property GetAttributesForRCD() As Dictionary(Of String, String)
    Get
      Dim II As Double() = {40, 80, 100, 160, 200}
      Dim k As Integer = Math.Util.Find_N(II, I_AC_max)
      Dim I_n As Double = 0
      If k >= 0 Then I_n = II(k)
      Dim attr As New Dictionary(Of String, String)
      attr.Add("ITEM_NO", "")
      attr.Add("VALUE", String.Format("{0}x{1:N0}A", Me.Phases + 1, I_n))
      attr.Add("RC_TYPE", "Type A")
      attr.Add("RC_idn", "30mA")
      Return attr
    End Get

  End Property

  ''' <summary>
  ''' Appends ".dwg" unless the name already ends with it in any letter case, so "_mcb" becomes
  ''' "_mcb.dwg" and "_mcb.DWG" is kept. The name is then looked up under
  ''' blocks\ElectricalSingleline through Application.Current.GetFile.
  ''' </summary>
  Private Function BlockFullPath(ByVal filename As String) As String
    Dim node As String = filename
    If Not node.ToLowerInvariant.EndsWith(".dwg") Then node += ".dwg"
    node = VelmeMex.Applications.Application.Current.GetFile(String.Format("blocks\ElectricalSingleline\{0}", node))
    Return node
  End Function

#End Region
End Class
End Namespace
