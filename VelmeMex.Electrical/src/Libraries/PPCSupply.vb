' Holds one supply record whose values sit in typed holder objects from VelmeMex.DataTypes, and
' each plain property reads or writes its holder's Value. The No label is kept twice, once per
' language, and the current application language decides which copy the property and ToString use.
' Identity for the equality operators comes only from the GUID, which the ISerializable guid
' property exposes so it can be read and restored. The full constructor fills both language copies
' of No with the same text and passes every other argument through its property setter.
Imports VelmeMex.DataTypes


Namespace Libraries

  Public Class PPCSupply
    Implements ISerializable


    ''' <summary>
    ''' Each new instance, including one from the empty constructor, starts with a fresh GUID. The
    ''' setter lets a caller give a stored record back its earlier identity, which the = and
    ''' &lt;&gt; operators depend on.
    ''' </summary>
    Private _GUID As Guid = System.Guid.NewGuid
    Property guid As Guid Implements ISerializable.guid
      Get
        Return _GUID
      End Get
      Set(value As Guid)
        _GUID = value
      End Set
    End Property


    Private _NoGreek As New VelmeMex.DataTypes.TString("", True)
    Private _NoEnglish As New VelmeMex.DataTypes.TString("", True)
    Property No As String
      Get
        ' ToLowerInvariant makes the match case-insensitive, so "Greek" and "GREEK" both read the
        ' Greek copy. Any other language, including an empty string, falls through to the English
        ' copy.
        Select Case Applications.Application.Current.Language.ToLowerInvariant
          Case "greek"
            Return _NoGreek.Value
          Case Else
            Return _NoEnglish.Value
        End Select
      End Get
      Set(value As String)
        ' Only the copy for the current language is written, so a value set while the language is
        ' greek stays hidden after a switch to english until it is set there too.
        Select Case Applications.Application.Current.Language.ToLowerInvariant
          Case "greek"
            _NoGreek.Value = value
          Case Else
            _NoEnglish.Value = value
        End Select
      End Set
    End Property
    Private _kVA As New VelmeMex.DataTypes.TDouble
    Private _CustomerIn As New VelmeMex.DataTypes.TDouble
    Private _PPC_In_FuseLink As New VelmeMex.DataTypes.TDouble
    Private _PPC_In_MCB As New VelmeMex.DataTypes.TString("", True)
    Private _Inc_min As New VelmeMex.DataTypes.TDouble
    Private _kWh_Meter As New VelmeMex.DataTypes.TString("", True)
    Private _PPC_Cable As New VelmeMex.DataTypes.TString("", True)
    Private _PPC_Cable2 As New VelmeMex.DataTypes.TString("", True)
    Private _Customer_Cable As New VelmeMex.DataTypes.TString("", True)
    Private _Trafo_Min_kVA As New VelmeMex.DataTypes.TString("", True)
    Private _Trafo_Max_kVA As New VelmeMex.DataTypes.TString("", True)
    Private _MeasuringInstallation As New VelmeMex.DataTypes.TString("", True)
    Private _ADDFuseCurve As New VelmeMex.DataTypes.TBoolean

    Private _Phases As New VelmeMex.DataTypes.TInteger(0)
    Private _Voltage As New VelmeMex.DataTypes.TInteger(0)


    Property ADDFuseCurve As Boolean
      Get
        Return _ADDFuseCurve.Value
      End Get
      Set(value As Boolean)
        _ADDFuseCurve.Value = value
      End Set
    End Property

    Property Phases As Integer
      Get
        Return _Phases.Value
      End Get
      Set(value As Integer)
        _Phases.Value = value
      End Set
    End Property

    ''' <summary>
    ''' The NodeTypeID value is stored in the integer holder _Voltage, so it is converted to Integer
    ''' on set and converted back on get.
    ''' </summary>
    Property Voltage As NodeTypeID
      Get
        Return _Voltage.Value
      End Get
      Set(value As NodeTypeID)
        _Voltage.Value = value
      End Set
    End Property

    ''' <summary>
    ''' Leaves every holder as its field initializer created it, with empty text in the TString
    ''' fields and a new GUID.
    ''' </summary>
    Sub New()

    End Sub
    Sub New(sNo As String, nkVA As Double, nCustomerIn As Double, nPPC_In_Fuselink As Double, nPPC_In_MCB As String, nInc_Min As Double, nkWh_Meter As String, nPPC_Cable As String, nPPC_Cable2 As String, nCustomer_Cable As String, nTrafo_Min_KVA As String, nPhases As Integer, vVoltage As NodeTypeID, Optional sMeasuringInstallation As String = "", Optional sTrafo_Max_KVA As String = "")
      MyBase.New()
      ' Writes both language copies directly, so No returns sNo whatever language is current, both
      ' now and later.
      _NoGreek.Value = sNo
      _NoEnglish.Value = sNo
      Me.kVA = nkVA
      Me.CustomerIn = nCustomerIn
      Me.PPC_In_FuseLink = nPPC_In_Fuselink
      Me.PPC_In_MCB = nPPC_In_MCB
      Me.Inc_min = nInc_Min
      Me.KWh_Meter = nkWh_Meter
      Me.PPC_Cable = nPPC_Cable
      Me.PPC_Cable2 = nPPC_Cable2
      Me.Customer_Cable = nCustomer_Cable
      Me.Trafo_Min_kVA = nTrafo_Min_KVA
      Me.Phases = nPhases
      Me.Voltage = vVoltage
      ' Both optional arguments default to an empty string, so callers that leave them out get
      ' empty text in these two fields.
      Me.MeasuringInstallation = sMeasuringInstallation
      Me.Trafo_Max_kVA = sTrafo_Max_KVA
    End Sub

    Overrides Function ToString() As String
      ' The result depends on the current application language, so the same object can print
      ' different text after a language switch.
      Return Me.No
    End Function
    Property kVA As Double
      Get
        Return _kVA.Value
      End Get
      Set(value As Double)
        _kVA.Value = value
      End Set
    End Property
    Property CustomerIn As Double
      Get
        Return _CustomerIn.Value
      End Get
      Set(value As Double)
        _CustomerIn.Value = value
      End Set
    End Property
    Property PPC_In_FuseLink As Double
      Get
        Return _PPC_In_FuseLink.Value
      End Get
      Set(value As Double)
        _PPC_In_FuseLink.Value = value
      End Set
    End Property
    Property PPC_In_MCB As String
      Get
        Return _PPC_In_MCB.Value
      End Get
      Set(value As String)
        _PPC_In_MCB.Value = value
      End Set
    End Property
    Property Inc_min As Double
      Get
        Return _Inc_min.Value
      End Get
      Set(value As Double)
        _Inc_min.Value = value
      End Set
    End Property
    Property KWh_Meter As String
      Get
        Return _kWh_Meter.Value
      End Get
      Set(value As String)
        _kWh_Meter.Value = value
      End Set
    End Property
    Property PPC_Cable As String
      Get
        Return _PPC_Cable.Value
      End Get
      Set(value As String)
        _PPC_Cable.Value = value
      End Set
    End Property
    Property PPC_Cable2 As String
      Get
        Return _PPC_Cable2.Value
      End Get
      Set(value As String)
        _PPC_Cable2.Value = value
      End Set
    End Property
    Property Customer_Cable As String
      Get
        Return _Customer_Cable.Value
      End Get
      Set(value As String)
        _Customer_Cable.Value = value
      End Set
    End Property
    Property Trafo_Min_kVA As String
      Get
        Return _Trafo_Min_kVA.Value
      End Get
      Set(value As String)
        _Trafo_Min_kVA.Value = value
      End Set
    End Property

    Property Trafo_Max_kVA As String
      Get
        Return _Trafo_Max_kVA.Value
      End Get
      Set(value As String)
        _Trafo_Max_kVA.Value = value
      End Set
    End Property

    Property MeasuringInstallation As String
      Get
        Return _MeasuringInstallation.Value
      End Get
      Set(value As String)
        _MeasuringInstallation.Value = value
      End Set
    End Property

    ''' <summary>
    ''' GUIDs are compared as lowercase invariant strings. A Nothing operand equals only another Nothing.
    ''' </summary>
    Public Shared Operator =(e1 As PPCSupply, e2 As PPCSupply) As Boolean
      If e1 Is Nothing OrElse e2 Is Nothing Then Return e1 Is e2
      ' Only the GUID is compared, so two objects built with identical values are unequal unless
      ' one's guid was copied from the other. For example, two calls of the full constructor with
      ' the same arguments get different GUIDs, and = returns False.
      Return (e1.guid.ToString.ToLower(System.Globalization.CultureInfo.InvariantCulture) = e2.guid.ToString.ToLower(System.Globalization.CultureInfo.InvariantCulture))
    End Operator
    ''' <summary>
    ''' Mirrors the = operator, so a Nothing operand counts as different unless both are Nothing.
    ''' </summary>
    Public Shared Operator <>(e1 As PPCSupply, e2 As PPCSupply) As Boolean
      If e1 Is Nothing OrElse e2 Is Nothing Then Return e1 IsNot e2
      ' Any change to how = compares must be mirrored here, or a pair could test as both equal and
      ' unequal.
      Return (e1.guid.ToString.ToLower(System.Globalization.CultureInfo.InvariantCulture) <> e2.guid.ToString.ToLower(System.Globalization.CultureInfo.InvariantCulture))
    End Operator
  End Class

End Namespace
