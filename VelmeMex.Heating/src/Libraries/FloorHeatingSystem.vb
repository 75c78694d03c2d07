' Models one floor heating or cooling build-up: its names in several languages, layer thicknesses
' and conductivities, water and room temperatures, and the pipe model it uses, each held in a
' typed value wrapper. A chain of read-only properties turns these inputs into coefficients, using
' table interpolation and straight lines through two points. The coefficients are multiplied into
' kH, and kH times the logarithmic temperature difference gives the heat flow density qH. GetChart
' and the nested HeatFlowDensities both build their curves the same way: they assign VA (and
' THITA_I) on a FloorHeatingSystem and read the derived properties back, so their results depend
' on the object's current inputs. Coefficient tables are either cached in shared arrays on first
' read or rebuilt inside the property on every read.
Option Strict On
Imports VelmeMex.Products
Imports VelmeMex.Piping.Products
Imports VelmeMex.Models
Imports VelmeMex.Reflection
Imports VelmeMex.Documents
Imports VelmeMex.DataTypes
Imports VelmeMex.Math
Imports VelmeMex.Applications
Imports VelmeMex.Units
Imports System.Drawing
Imports VelmeMex.Imaging
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.Constants
Imports VelmeMex.WindowsForms
Imports System.Math


Namespace Libraries
    ''' <summary>
    ''' Inputs live in wrapper fields (TString, TDoubleU, TInteger, TBoolean, ObjectReference)
    ''' behind plain properties. Every derived value such as qH, kH or THITA_Fm is computed again on
    ''' each read and is not written back into its like-named field (_qH, _THITA_Fm). A change to
    ''' any input therefore shows up on the next read without a separate recalculation step.
    ''' </summary>
    Public Class FloorHeatingSystem
        Implements VelmeMex.Products.IHasProductReferences, DataTypes.ISerializable
        ''' <summary>
        ''' Each instance starts with a fresh Guid. The ISerializable setter below can replace it
        ''' with another value.
        ''' </summary>
        Private _guid As Guid = Guid.NewGuid
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        ''' <summary>
        ''' Leaves every wrapper at its declared default, for example VA 0.1, Su 0.04, λE 1.2, Rb
        ''' 0.01, θV 45, θR 40 and θi 20, and sets no tube model.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Name is assigned through the language switch of the Name property. Only the slot for
        ''' Application.Current.Language at construction time receives it; the other language names
        ''' keep their default texts. A Category left out is stored as Nothing.
        ''' </summary>
        Public Sub New(Name As String, FloorCoverName As String, TubeModel As PipeModel, Optional Category As Models.Category = Nothing)
            Me.Name = Name
            FLOOR_COVER_NAME = FloorCoverName
            Me.TubeModel = TubeModel
            Me.Category = Category
        End Sub

        ''' <summary>
        ''' Category is held through an ObjectReference, the same wrapper used for the tube model.
        ''' </summary>
        Protected _Category As New ObjectReference
        ''' <summary>
        ''' OldID is kept in a TInteger that starts at 0 and moves in steps of 1 across the full
        ''' Decimal range.
        ''' </summary>
        Private _OldID As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "ID")
        Public Property OldID As Integer
            Get
                Return _OldID.Value
            End Get
            Set(value As Integer)
                _OldID.Value = value
            End Set
        End Property
        Public Property Category As Models.Category
            Get
                ' DirectCast passes Nothing through unchanged. If the reference holds an object of
                ' another type, DirectCast throws InvalidCastException rather than returning
                ' Nothing.
                Return DirectCast(_Category.Obj, Models.Category)
            End Get
            Set(value As Models.Category)
                _Category.Obj = value
            End Set
        End Property

        Private _NameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Name, False, "")
        ''' <summary>
        ''' The displayed name is chosen per language, each language having its own backing TString
        ''' below.
        ''' </summary>
        Public Property Name As String
            Get
                ' The language string is lower-cased with the invariant culture, so "Greek",
                ' "GREEK" and "greek" all select the Greek slot.
                Select Case Application.Current.Language.ToLowerInvariant
                    Case "greek" : Return NameGreek
                    Case "english" : Return NameEnglish
                    Case "czech" : Return NameCzech
                    Case "danish" : Return NameDanish
                    Case "dutch" : Return NameDutch
                    Case "finnish" : Return NameFinnish
                    Case "french" : Return NameFrench
                    Case "german" : Return NameGerman
                    Case "hungarian" : Return NameHungarian
                    Case "icelandic" : Return NameIcelandic
                    Case "italian" : Return NameItalian
                    Case "norwegian" : Return NameNorwegian
                    Case "polish" : Return NamePolish
                    Case "portuguese" : Return NamePortuguese
                    Case "romanian" : Return NameRomanian
                    Case "russian" : Return NameRussian
                    Case "slovak" : Return NameSlovak
                    Case "slovenian" : Return NameSlovenian
                    Case "spanish" : Return NameSpanish
                    Case "swedish" : Return NameSwedish
                    Case "turkish" : Return NameTurkish
                    ' A language with no slot of its own is written to debug output and falls back
                    ' to the English name. This matches the setter, which also stores into the
                    ' English slot in that case.
                    Case Else
                        System.Diagnostics.Debug.WriteLine(Application.Current.Language)
                        Return NameEnglish
                End Select
            End Get
            Set(value As String)
                ' A language not listed here writes the English name, the one a later read returns.
                Select Case Application.Current.Language.ToLowerInvariant
                    Case "greek" : NameGreek = value
                    Case "english" : NameEnglish = value
                    Case "czech" : NameCzech = value
                    Case "danish" : NameDanish = value
                    Case "dutch" : NameDutch = value
                    Case "finnish" : NameFinnish = value
                    Case "french" : NameFrench = value
                    Case "german" : NameGerman = value
                    Case "hungarian" : NameHungarian = value
                    Case "icelandic" : NameIcelandic = value
                    Case "italian" : NameItalian = value
                    Case "norwegian" : NameNorwegian = value
                    Case "polish" : NamePolish = value
                    Case "portuguese" : NamePortuguese = value
                    Case "romanian" : NameRomanian = value
                    Case "russian" : NameRussian = value
                    Case "slovak" : NameSlovak = value
                    Case "slovenian" : NameSlovenian = value
                    Case "spanish" : NameSpanish = value
                    Case "swedish" : NameSwedish = value
                    Case "turkish" : NameTurkish = value
                    Case Else : NameEnglish = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' The Greek and English name wrappers use category Cat_General. Every other language name
        ''' uses Cat_DeveloperOnly. Each language's default text is the string given here.
        ''' </summary>
        Protected _NameGreek As New TString("Ονομα συσκευής", True, Category:="Cat_General", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameGreek As String
            Get
                Return _NameGreek.Value
            End Get
            Set(value As String)
                _NameGreek.Value = value
            End Set
        End Property
        Protected _NameEnglish As New TString("English equipment name", True, Category:="Cat_General", PropertyType:=SchemaInfo.PropType.Name)
        Protected _NameCzech As New TString("Czech equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameCzech As String
            Get
                Return _NameCzech.Value
            End Get
            Set(value As String)
                _NameCzech.Value = value
            End Set
        End Property
        Protected _NameDanish As New TString("Danish equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameDanish As String
            Get
                Return _NameDanish.Value
            End Get
            Set(value As String)
                _NameDanish.Value = value
            End Set
        End Property
        Protected _NameDutch As New TString("Dutch equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameDutch As String
            Get
                Return _NameDutch.Value
            End Get
            Set(value As String)
                _NameDutch.Value = value
            End Set
        End Property
        Public Property NameEnglish As String
            Get
                Return _NameEnglish.Value
            End Get
            Set(value As String)
                _NameEnglish.Value = value
            End Set
        End Property
        Protected _NameFinnish As New TString("Finnish equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameFinnish As String
            Get
                Return _NameFinnish.Value
            End Get
            Set(value As String)
                _NameFinnish.Value = value
            End Set
        End Property
        Protected _NameFrench As New TString("French equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameFrench As String
            Get
                Return _NameFrench.Value
            End Get
            Set(value As String)
                _NameFrench.Value = value
            End Set
        End Property
        Protected _NameGerman As New TString("German equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameGerman As String
            Get
                Return _NameGerman.Value
            End Get
            Set(value As String)
                _NameGerman.Value = value
            End Set
        End Property
        Protected _NameHungarian As New TString("Hungarian equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameHungarian As String
            Get
                Return _NameHungarian.Value
            End Get
            Set(value As String)
                _NameHungarian.Value = value
            End Set
        End Property
        Protected _NameIcelandic As New TString("Icelandic equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameIcelandic As String
            Get
                Return _NameIcelandic.Value
            End Get
            Set(value As String)
                _NameIcelandic.Value = value
            End Set
        End Property
        Protected _NameItalian As New TString("Italian equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameItalian As String
            Get
                Return _NameItalian.Value
            End Get
            Set(value As String)
                _NameItalian.Value = value
            End Set
        End Property
        Protected _NameNorwegian As New TString("Norwegian equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameNorwegian As String
            Get
                Return _NameNorwegian.Value
            End Get
            Set(value As String)
                _NameNorwegian.Value = value
            End Set
        End Property
        Protected _NamePolish As New TString("Polish equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NamePolish As String
            Get
                Return _NamePolish.Value
            End Get
            Set(value As String)
                _NamePolish.Value = value
            End Set
        End Property
        Protected _NamePortuguese As New TString("Portuguese equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NamePortuguese As String
            Get
                Return _NamePortuguese.Value
            End Get
            Set(value As String)
                _NamePortuguese.Value = value
            End Set
        End Property
        Protected _NameRomanian As New TString("Romanian equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameRomanian As String
            Get
                Return _NameRomanian.Value
            End Get
            Set(value As String)
                _NameRomanian.Value = value
            End Set
        End Property
        Protected _NameRussian As New TString("Russian equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameRussian As String
            Get
                Return _NameRussian.Value
            End Get
            Set(value As String)
                _NameRussian.Value = value
            End Set
        End Property
        Protected _NameSlovak As New TString("Slovac equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameSlovak As String
            Get
                Return _NameSlovak.Value
            End Get
            Set(value As String)
                _NameSlovak.Value = value
            End Set
        End Property
        Protected _NameSlovenian As New TString("Slovenian equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameSlovenian As String
            Get
                Return _NameSlovenian.Value
            End Get
            Set(value As String)
                _NameSlovenian.Value = value
            End Set
        End Property
        Protected _NameSpanish As New TString("Spanish equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameSpanish As String
            Get
                Return _NameSpanish.Value
            End Get
            Set(value As String)
                _NameSpanish.Value = value
            End Set
        End Property
        Protected _NameSwedish As New TString("Swedish equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameSwedish As String
            Get
                Return _NameSwedish.Value
            End Get
            Set(value As String)
                _NameSwedish.Value = value
            End Set
        End Property
        Protected _NameTurkish As New TString("Turkish equipment name", True, Category:="Cat_DeveloperOnly", PropertyType:=SchemaInfo.PropType.Name)
        Public Property NameTurkish As String
            Get
                Return _NameTurkish.Value
            End Get
            Set(value As String)
                _NameTurkish.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Free-text comments, stored as a TString that starts empty.
        ''' </summary>
        Private _COMMENTS As New TString("", OldFieldName:="COMMENTS")
        Public Property COMMENTS As String
            Get
                Return _COMMENTS.Value
            End Get
            Set(value As String)
                _COMMENTS.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Cooling flag stored as a YesNo-formatted boolean that defaults to False.
        ''' </summary>
        Private _IsCoolingSystem As New TBoolean(False, Format:="YesNo")
        Public Property IsCoolingSystem As Boolean
            Get
                Return _IsCoolingSystem.Value
            End Get
            Set(value As Boolean)
                _IsCoolingSystem.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Stored as a plain integer whose default of 1 equals FSystemType.TypeAandC.
        ''' </summary>
        Private _SystemType As New TInteger(1)
        Public Enum FSystemType
            TypeAandC = 1
            TypeB = 2
        End Enum
        ''' <summary>
        ''' CType does not check the stored integer against the enum. A value other than 1 or 2
        ''' still reads back as an FSystemType; it is not TypeAandC, so SystemTypeImage treats it
        ''' like TypeB.
        ''' </summary>
        Public Property SystemType As FSystemType
            Get
                Return CType(_SystemType.Value, FSystemType)
            End Get
            Set(value As FSystemType)
                _SystemType.Value = CInt(value)
            End Set
        End Property
        ''' <summary>
        ''' Picks one of four cross-section images: the Greek set when the language is Greek, the
        ''' English set for every other language. Within each set, TypeAandC gets its own image and
        ''' any other system type gets the type B image.
        ''' </summary>
        Public ReadOnly Property SystemTypeImage As System.Drawing.Image
            Get
                If Application.Current.Language.ToLowerInvariant = "greek" Then
                    If SystemType = FSystemType.TypeAandC Then
                        Return Imaging.Utils.GetImage("Heating\Cross_Section_Type_a_and_C_GREEK.png")
                    Else
                        Return Imaging.Utils.GetImage("Heating\Cross_Section_Type_b_GREEK.png")
                    End If
                Else
                    If SystemType = FSystemType.TypeAandC Then
                        Return Imaging.Utils.GetImage("Heating\Cross_Section_Type_a_and_C_english.png")
                    Else
                        Return Imaging.Utils.GetImage("Heating\Cross_Section_Type_b_english.png")
                    End If
                End If
            End Get
        End Property
        ''' <summary>
        ''' Floor cover name, initialised to "-". The second constructor replaces it.
        ''' </summary>
        Private _FLOOR_COVER_NAME As New TString("-", True, OldFieldName:="FLOOR_COVER_NAME")
        Public Property FLOOR_COVER_NAME As String
            Get
                Return _FLOOR_COVER_NAME.Value
            End Get
            Set(value As String)
                _FLOOR_COVER_NAME.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Converts Rb between the wrapper's ViewUnit and Unit.SpecificHeatResistance. a_T, a_u,
        ''' a_D and a_b then all work on the value in that one fixed unit, whatever unit the user
        ''' views.
        ''' </summary>
        Public ReadOnly Property Rb_W As Double 'σε (m²*K)/W
            Get
                Return UnitConverter.Convert(Rb, _Rb.ViewUnit, Unit.SpecificHeatResistance)
            End Get
        End Property
        ''' <summary>
        ''' Default 0.01 with step 0.01. Every setter assignment also raises _needsCalculation.
        ''' </summary>
        Private _Rb As New TDoubleU(0.01, Unit.SpecificHeatResistance, "Rλb", "N3", Increment:=0.01)
        Public Property Rb As Double 'σε m²*K/W
            Get
                Return _Rb.Value
            End Get
            Set(value As Double)
                _Rb.Value = value
                _needsCalculation = True
            End Set
        End Property
        ''' <summary>
        ''' Su expressed in metres. It feeds m_U, a_T_B_Systems, nG and Bg; the last three use it in
        ''' the ratio Su_m / Lamda_E_W.
        ''' </summary>
        Public ReadOnly Property Su_m As Double
            Get
                Return UnitConverter.Convert(Su, _Su.ViewUnit, Unit.Meter)
            End Get
        End Property
        ''' <summary>
        ''' Default 0.04, lower bound 0, step 0.005. With the default λE of 1.2 the ratio Su/λE is
        ''' 0.04 / 1.2 ≈ 0.0333.
        ''' </summary>
        Private _Su As New TDoubleU(0.04, Unit.Length, "Su", "N3", 0, Decimal.MaxValue, 0.005, "Su")
        Public Property Su As Double 'σε m
            Get
                Return _Su.Value
            End Get
            Set(value As Double)
                _Su.Value = value
                _needsCalculation = True
            End Set
        End Property
        ''' <summary>
        ''' λE in a fixed W/(m·K) unit. It is the divisor in the Su/λE ratio and in the Rse term of
        ''' a_b, so a value of 0 has to be guarded where it is used.
        ''' </summary>
        Public ReadOnly Property Lamda_E_W As Double 'Thermal Convictivity of the floor cover in (W/m*K)
            Get
                Return UnitConverter.Convert(Lamda_E, _lamda_E.ViewUnit, Unit.WPerK_And_Meter)
            End Get
        End Property
        ''' <summary>
        ''' Setting λE changes nG, Bg, a_b and a_T_B_Systems, so the setter raises _needsCalculation
        ''' like the other inputs of qH.
        ''' </summary>
        Public Property Lamda_E As Double 'Thermal Convictivity of the floor cover in (W/mK)
            Get
                Return _lamda_E.Value
            End Get
            Set(ByVal value As Double)
                _lamda_E.Value = value
                _needsCalculation = True
            End Set
        End Property
        ''' <summary>
        ''' Default 1.2 W/(m·K) with step 0.005.
        ''' </summary>
        Private _lamda_E As New TDoubleU(Value:=1.2, unit:=Unit.WPerK_And_Meter, symbol:="λΕ", Format:="N3", Increment:=0.005)
        ''' <summary>
        ''' Screed depth in metres, capped at 0.375. Every lookup keyed on VA_m therefore stays
        ''' within the last 0.375 header of its table; for example, a VA of 0.45 m reads as 0.375.
        ''' The same cap bounds the range checked by m_T.
        ''' </summary>
        Public ReadOnly Property VA_m As Double 'Depth of screed σε (m)
            Get
                Dim vaValue = UnitConverter.Convert(VA, _VA.ViewUnit, Unit.Meter)
                ' The cap applies only from above; a depth of 0 or less passes through unchanged.
                If vaValue > 0.375 Then vaValue = 0.375
                Return vaValue
            End Get
        End Property
        ''' <summary>
        ''' Default 0.1, lower bound 0, step 0.05. a_WL reads VA through Units.ConvertToBaseUnit and
        ''' caps it at 0.45, not through VA_m.
        ''' </summary>
        Private _VA As New TDoubleU(0.1, Unit.Length, "VA", "N2", Min:=0, Increment:=0.05)
        ''' <summary>
        ''' The setter raises _needsCalculation. GetChart and HeatFlowDensities assign this property
        ''' repeatedly to evaluate other depths.
        ''' </summary>
        Public Property VA As Double 'Depth of screed σε (m)
            Get
                Return _VA.Value
            End Get
            Set(ByVal value As Double)
                _VA.Value = value
                _needsCalculation = True
            End Set
        End Property
        ''' <summary>
        ''' Insulation thickness, default 0.03, lower bound 0. Unlike the inputs of qH, its setter
        ''' does not raise _needsCalculation.
        ''' </summary>
        Private _Sins As New TDoubleU(0.03, Unit.Length, "Sins", "N3", Min:=0, Increment:=0.005)
        Public Property Sins As Double 'Πάχος μόνωσης σε (m)
            Get
                Return _Sins.Value
            End Get
            Set(value As Double)
                _Sins.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Insulation conductivity, default 0.035 W/(m·K). Its setter leaves _needsCalculation
        ''' unchanged.
        ''' </summary>
        Private _lamda_INS As New TDoubleU(Value:=0.035, unit:=Unit.WPerK_And_Meter, symbol:="λins", Format:="N3", Increment:=0.005)
        Public Property Lamda_INS As Double 'Thermal Convictivity of the insulation  in (W/m*K)
            Get
                Return _lamda_INS.Value
            End Get
            Set(ByVal value As Double)
                _lamda_INS.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Sheet layer thickness, default 0.0006, shown with four decimals and step 0.0001.
        ''' </summary>
        Private _S_WL As New TDoubleU(0.0006, Unit.Length, "Swl", "N4", Min:=0, Increment:=0.0001)
        Public Property S_WL As Double 'σε (m) Πάχος λεπτού πετάσματος από λαμαρίνα
            Get
                Return _S_WL.Value
            End Get
            Set(value As Double)
                _S_WL.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Sheet layer conductivity, default 0. Its setter leaves _needsCalculation unchanged.
        ''' </summary>
        Private _lamda_WL As New TDoubleU(Value:=0, unit:=Unit.WPerK_And_Meter, symbol:="λwl", Format:="N3", Increment:=0.005)
        Public Property Lamda_WL As Double 'Thermal Convictivity of the lamina layer (W/mK)
            Get
                Return _lamda_WL.Value
            End Get
            Set(ByVal value As Double)
                _lamda_WL.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Shared caches for the table properties below. Each stays Nothing until its getter first
        ''' runs, then holds that one array for the life of the process.
        ''' </summary>
        Private Shared EN1264_2_Table_A_2(,) As Double = Nothing
        Private Shared EN1264_2_Table_A_3(,) As Double = Nothing
        Private Shared EN1264_2_Table_A_4a(,) As Double = Nothing
        Private Shared EN1264_2_Table_A_7(,) As Double = Nothing
        Private Shared EN1264_2_Table_A_8a(,) As Double = Nothing
        Private Shared EN1264_2_Table_A_8b(,) As Double = Nothing
        Private Shared EN1264_2_Table_A_8c(,) As Double = Nothing
        Private Shared EN1264_2_Table_A_8d(,) As Double = Nothing
        Private Shared EN1264_2_Table_A_8e(,) As Double = Nothing

        ''' <summary>
        ''' Builds the 5×9 grid only on first read. Entries Table(i, 0) for i = 1 to 4 hold the keys
        ''' 0, 0.05, 0.1 and 0.15, and Table(0, j) for j = 1 to 8 hold 0.05 to 0.375. The corner
        ''' Table(0, 0) is left at 0. These are the same numbers a_u builds inline on every read.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_2() As Double(,) 'Table  A.2 Calculation of b_T (VA)
            Get
                ' Every caller receives the same cached array instance, so a caller that writes
                ' into it changes the table for every later reader.
                If EN1264_2_Table_A_2 Is Nothing Then
                    Dim Table As Double(,) = New Double(4, 8) {}
                    Table(0, 0) = 0 : Table(1, 0) = 0 : Table(2, 0) = 0.05 : Table(3, 0) = 0.1 : Table(4, 0) = 0.15
                    Table(0, 1) = 0.05 : Table(1, 1) = 1.069 : Table(2, 1) = 1.056 : Table(3, 1) = 1.043 : Table(4, 1) = 1.037
                    Table(0, 2) = 0.075 : Table(1, 2) = 1.066 : Table(2, 2) = 1.053 : Table(3, 2) = 1.041 : Table(4, 2) = 1.035
                    Table(0, 3) = 0.1 : Table(1, 3) = 1.063 : Table(2, 3) = 1.05 : Table(3, 3) = 1.039 : Table(4, 3) = 1.0335
                    Table(0, 4) = 0.15 : Table(1, 4) = 1.057 : Table(2, 4) = 1.046 : Table(3, 4) = 1.035 : Table(4, 4) = 1.0305
                    Table(0, 5) = 0.2 : Table(1, 5) = 1.051 : Table(2, 5) = 1.041 : Table(3, 5) = 1.0315 : Table(4, 5) = 1.0275
                    Table(0, 6) = 0.225 : Table(1, 6) = 1.048 : Table(2, 6) = 1.038 : Table(3, 6) = 1.0295 : Table(4, 6) = 1.026
                    Table(0, 7) = 0.3 : Table(1, 7) = 1.0395 : Table(2, 7) = 1.031 : Table(3, 7) = 1.024 : Table(4, 7) = 1.021
                    Table(0, 8) = 0.375 : Table(1, 8) = 1.03 : Table(2, 8) = 1.024 : Table(3, 8) = 1.018 : Table(4, 8) = 1.016
                    ' Assigned only after all cells are filled, so the shared field never points
                    ' at a half-built table.
                    EN1264_2_Table_A_2 = Table
                End If
                Return EN1264_2_Table_A_2
            End Get
        End Property

        ''' <summary>
        ''' Same key layout as Table A.2 (0 to 0.15 along the first index, 0.05 to 0.375 along the
        ''' second). These are the same numbers a_D builds inline on every read.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_3() As Double(,) 'Table  A.3 Calculation of b_T (VA)
            Get
                If EN1264_2_Table_A_3 Is Nothing Then
                    Dim Table As Double(,) = New Double(4, 8) {}
                    Table(0, 0) = 0 : Table(1, 0) = 0 : Table(2, 0) = 0.05 : Table(3, 0) = 0.1 : Table(4, 0) = 0.15
                    Table(0, 1) = 0.05 : Table(1, 1) = 1.013 : Table(2, 1) = 1.013 : Table(3, 1) = 1.012 : Table(4, 1) = 1.011
                    Table(0, 2) = 0.075 : Table(1, 2) = 1.021 : Table(2, 2) = 1.019 : Table(3, 2) = 1.016 : Table(4, 2) = 1.014
                    Table(0, 3) = 0.1 : Table(1, 3) = 1.029 : Table(2, 3) = 1.025 : Table(3, 3) = 1.022 : Table(4, 3) = 1.018
                    Table(0, 4) = 0.15 : Table(1, 4) = 1.04 : Table(2, 4) = 1.034 : Table(3, 4) = 1.029 : Table(4, 4) = 1.024
                    Table(0, 5) = 0.2 : Table(1, 5) = 1.046 : Table(2, 5) = 1.04 : Table(3, 5) = 1.035 : Table(4, 5) = 1.03
                    Table(0, 6) = 0.225 : Table(1, 6) = 1.049 : Table(2, 6) = 1.043 : Table(3, 6) = 1.038 : Table(4, 6) = 1.033
                    Table(0, 7) = 0.3 : Table(1, 7) = 1.053 : Table(2, 7) = 1.049 : Table(3, 7) = 1.044 : Table(4, 7) = 1.039
                    Table(0, 8) = 0.375 : Table(1, 8) = 1.056 : Table(2, 8) = 1.051 : Table(3, 8) = 1.046 : Table(4, 8) = 1.042
                    EN1264_2_Table_A_3 = Table
                End If
                Return EN1264_2_Table_A_3
            End Get
        End Property

        ''' <summary>
        ''' A 10×9 grid. Table(i, 0) keys run from 0.01 to 0.0792 for i = 1 to 9, and Table(0, j)
        ''' keys run from 0.05 to 0.375 for j = 1 to 8. It is cached like the other tables.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_4a() As Double(,) 'Table  A.4a Calculation of u coefficient
            Get
                If EN1264_2_Table_A_4a Is Nothing Then
                    Dim Table As Double(,) = New Double(9, 8) {}
                    Table(0, 0) = 0 : Table(1, 0) = 0.01 : Table(2, 0) = 0.0208 : Table(3, 0) = 0.0292 : Table(4, 0) = 0.0375 : Table(5, 0) = 0.0458 : Table(6, 0) = 0.0542 : Table(7, 0) = 0.0625 : Table(8, 0) = 0.0708 : Table(9, 0) = 0.0792
                    Table(0, 1) = 0.05 : Table(1, 1) = 91.5 : Table(2, 1) = 96.8 : Table(3, 1) = 100 : Table(4, 1) = 100 : Table(5, 1) = 100 : Table(6, 1) = 0.0542 : Table(7, 1) = 0.0625 : Table(8, 1) = 0.0708 : Table(9, 1) = 0.0792
                    Table(0, 2) = 0.075 : Table(1, 2) = 83.5 : Table(2, 2) = 89.9 : Table(3, 2) = 96.3 : Table(4, 2) = 99.5 : Table(5, 2) = 100 : Table(6, 2) = 0.0542 : Table(7, 2) = 0.0625 : Table(8, 2) = 0.0708 : Table(9, 2) = 0.0792
                    Table(0, 3) = 0.1 : Table(1, 3) = 75.4 : Table(2, 3) = 82.9 : Table(3, 3) = 89.3 : Table(4, 3) = 95.5 : Table(5, 3) = 98.8 : Table(6, 3) = 0.0542 : Table(7, 3) = 0.0625 : Table(8, 3) = 0.0708 : Table(9, 3) = 0.0792
                    Table(0, 4) = 0.15 : Table(1, 4) = 61.3 : Table(2, 4) = 69.2 : Table(3, 4) = 76.3 : Table(4, 4) = 82.8 : Table(5, 4) = 87.8 : Table(6, 4) = 0.0542 : Table(7, 4) = 0.0625 : Table(8, 4) = 0.0708 : Table(9, 4) = 0.0792
                    Table(0, 5) = 0.2 : Table(1, 5) = 48.2 : Table(2, 5) = 56.2 : Table(3, 5) = 63.1 : Table(4, 5) = 69.1 : Table(5, 5) = 74.5 : Table(6, 5) = 0.0542 : Table(7, 5) = 0.0625 : Table(8, 5) = 0.0708 : Table(9, 5) = 0.0792
                    Table(0, 6) = 0.225 : Table(1, 6) = 42.5 : Table(2, 6) = 49.5 : Table(3, 6) = 56.5 : Table(4, 6) = 62 : Table(5, 6) = 67.1 : Table(6, 6) = 0.0542 : Table(7, 6) = 0.0625 : Table(8, 6) = 0.0708 : Table(9, 6) = 0.0792
                    Table(0, 7) = 0.3 : Table(1, 7) = 26.8 : Table(2, 7) = 31.6 : Table(3, 7) = 36.4 : Table(4, 7) = 41.5 : Table(5, 7) = 46 : Table(6, 7) = 0.0542 : Table(7, 7) = 0.0625 : Table(8, 7) = 0.0708 : Table(9, 7) = 0.0792
                    Table(0, 8) = 0.375 : Table(1, 8) = 13.4 : Table(2, 8) = 15.5 : Table(3, 8) = 18.2 : Table(4, 8) = 21.1 : Table(5, 8) = 24.1 : Table(6, 8) = 0.0542 : Table(7, 8) = 0.0625 : Table(8, 8) = 0.0708 : Table(9, 8) = 0.0792
                    EN1264_2_Table_A_4a = Table
                End If
                Return EN1264_2_Table_A_4a
            End Get
        End Property
        ''' <summary>
        ''' Unlike the grids, this is a list of nine pairs. Table(k, 0) is a key from 0.05 to 0.45
        ''' and Table(k, 1) its value, which stays 1 up to 0.1 and then falls to 0 at 0.45.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_7() As Double(,) 'Table  A.7 Calculation of a_b (lamda_R/Thickness)
            Get
                If EN1264_2_Table_A_7 Is Nothing Then
                    Dim Table As Double(,) = New Double(8, 1) {}
                    Table(0, 0) = 0.05 : Table(1, 0) = 0.075 : Table(2, 0) = 0.1 : Table(3, 0) = 0.15 : Table(4, 0) = 0.2 : Table(5, 0) = 0.225 : Table(6, 0) = 0.3 : Table(7, 0) = 0.375 : Table(8, 0) = 0.45
                    Table(0, 1) = 1 : Table(1, 1) = 1 : Table(2, 1) = 1 : Table(3, 1) = 0.7 : Table(4, 1) = 0.5 : Table(5, 1) = 0.43 : Table(6, 1) = 0.25 : Table(7, 1) = 0.1 : Table(8, 1) = 0
                    EN1264_2_Table_A_7 = Table
                End If
                Return EN1264_2_Table_A_7
            End Get
        End Property

        ''' <summary>
        ''' A 6×10 grid. The first-index keys descend from 0.022 to 0.014 and the second-index keys
        ''' run from 0.05 to 0.45. These are the same numbers a_WL builds inline on every read.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_8A() As Double(,) 'Table  A.8a Calculation of a_WL coefficient for plastic tubes
            Get
                If EN1264_2_Table_A_8a Is Nothing Then
                    Dim Table As Double(,) = New Double(5, 9) {}
                    Table(0, 0) = 0 : Table(1, 0) = 0.022 : Table(2, 0) = 0.02 : Table(3, 0) = 0.018 : Table(4, 0) = 0.016 : Table(5, 0) = 0.014
                    Table(0, 1) = 0.05 : Table(1, 1) = 0.96 : Table(2, 1) = 0.93 : Table(3, 1) = 0.9 : Table(4, 1) = 0.86 : Table(5, 1) = 0.82
                    Table(0, 2) = 0.075 : Table(1, 2) = 0.8 : Table(2, 2) = 0.754 : Table(3, 2) = 0.7 : Table(4, 2) = 0.644 : Table(5, 2) = 0.59
                    Table(0, 3) = 0.1 : Table(1, 3) = 0.658 : Table(2, 3) = 0.617 : Table(3, 3) = 0.576 : Table(4, 3) = 0.533 : Table(5, 3) = 0.488
                    Table(0, 4) = 0.15 : Table(1, 4) = 0.505 : Table(2, 4) = 0.47 : Table(3, 4) = 0.444 : Table(4, 4) = 0.415 : Table(5, 4) = 0.387
                    Table(0, 5) = 0.2 : Table(1, 5) = 0.422 : Table(2, 5) = 0.4 : Table(3, 5) = 0.379 : Table(4, 5) = 0.357 : Table(5, 5) = 0.337
                    Table(0, 6) = 0.225 : Table(1, 6) = 0.396 : Table(2, 6) = 0.376 : Table(3, 6) = 0.357 : Table(4, 6) = 0.34 : Table(5, 6) = 0.32
                    Table(0, 7) = 0.3 : Table(1, 7) = 0.344 : Table(2, 7) = 0.33 : Table(3, 7) = 0.315 : Table(4, 7) = 0.3 : Table(5, 7) = 0.288
                    Table(0, 8) = 0.375 : Table(1, 8) = 0.312 : Table(2, 8) = 0.3 : Table(3, 8) = 0.29 : Table(4, 8) = 0.278 : Table(5, 8) = 0.266
                    Table(0, 9) = 0.45 : Table(1, 9) = 0.3 : Table(2, 9) = 0.29 : Table(3, 9) = 0.28 : Table(4, 9) = 0.264 : Table(5, 9) = 0.25
                    EN1264_2_Table_A_8a = Table
                End If
                Return EN1264_2_Table_A_8a
            End Get
        End Property
        ''' <summary>
        ''' Same 6×10 layout and keys as Table A.8a, with its own values. GetTableA8 returns this
        ''' table whenever K_WL is not 0.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_8B() As Double(,) 'Table  A.8b Calculation of a_WL coefficient for metallic tubes
            Get
                If EN1264_2_Table_A_8b Is Nothing Then
                    Dim Table As Double(,) = New Double(5, 9) {}
                    Table(0, 0) = 0 : Table(1, 0) = 0.022 : Table(2, 0) = 0.02 : Table(3, 0) = 0.018 : Table(4, 0) = 0.016 : Table(5, 0) = 0.014
                    Table(0, 1) = 0.05 : Table(1, 1) = 0.975 : Table(2, 1) = 0.955 : Table(3, 1) = 0.93 : Table(4, 1) = 0.905 : Table(5, 1) = 0.88
                    Table(0, 2) = 0.075 : Table(1, 2) = 0.859 : Table(2, 2) = 0.836 : Table(3, 2) = 0.812 : Table(4, 2) = 0.776 : Table(5, 2) = 0.74
                    Table(0, 3) = 0.1 : Table(1, 3) = 0.77 : Table(2, 3) = 0.76 : Table(3, 3) = 0.726 : Table(4, 3) = 0.693 : Table(5, 3) = 0.66
                    Table(0, 4) = 0.15 : Table(1, 4) = 0.642 : Table(2, 4) = 0.621 : Table(3, 4) = 0.6 : Table(4, 4) = 0.58 : Table(5, 4) = 0.561
                    Table(0, 5) = 0.2 : Table(1, 5) = 0.57 : Table(2, 5) = 0.55 : Table(3, 5) = 0.53 : Table(4, 5) = 0.51 : Table(5, 5) = 0.49
                    Table(0, 6) = 0.225 : Table(1, 6) = 0.54 : Table(2, 6) = 0.522 : Table(3, 6) = 0.504 : Table(4, 6) = 0.485 : Table(5, 6) = 0.467
                    Table(0, 7) = 0.3 : Table(1, 7) = 0.472 : Table(2, 7) = 0.462 : Table(3, 7) = 0.453 : Table(4, 7) = 0.444 : Table(5, 7) = 0.435
                    Table(0, 8) = 0.375 : Table(1, 8) = 0.46 : Table(2, 8) = 0.446 : Table(3, 8) = 0.434 : Table(4, 8) = 0.421 : Table(5, 8) = 0.411
                    Table(0, 9) = 0.45 : Table(1, 9) = 0.45 : Table(2, 9) = 0.44 : Table(3, 9) = 0.43 : Table(4, 9) = 0.42 : Table(5, 9) = 0.41
                    EN1264_2_Table_A_8b = Table
                End If
                Return EN1264_2_Table_A_8b
            End Get
        End Property

        ''' <summary>
        ''' Same 6×10 layout and keys as Tables A.8a and A.8b, cached in EN1264_2_Table_A_8c on
        ''' first read.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_8C() As Double(,)
            Get
                If EN1264_2_Table_A_8c Is Nothing Then
                    Dim Table As Double(,) = New Double(5, 9) {}
                    Table(0, 0) = 0 : Table(1, 0) = 0.022 : Table(2, 0) = 0.02 : Table(3, 0) = 0.018 : Table(4, 0) = 0.016 : Table(5, 0) = 0.014
                    Table(0, 1) = 0.05 : Table(1, 1) = 0.985 : Table(2, 1) = 0.97 : Table(3, 1) = 0.955 : Table(4, 1) = 0.937 : Table(5, 1) = 0.92
                    Table(0, 2) = 0.075 : Table(1, 2) = 0.902 : Table(2, 2) = 0.893 : Table(3, 2) = 0.885 : Table(4, 2) = 0.865 : Table(5, 2) = 0.845
                    Table(0, 3) = 0.1 : Table(1, 3) = 0.855 : Table(2, 3) = 0.843 : Table(3, 3) = 0.832 : Table(4, 3) = 0.821 : Table(5, 3) = 0.81
                    Table(0, 4) = 0.15 : Table(1, 4) = 0.775 : Table(2, 4) = 0.765 : Table(3, 4) = 0.755 : Table(4, 4) = 0.745 : Table(5, 4) = 0.735
                    Table(0, 5) = 0.2 : Table(1, 5) = 0.71 : Table(2, 5) = 0.703 : Table(3, 5) = 0.695 : Table(4, 5) = 0.688 : Table(5, 5) = 0.68
                    Table(0, 6) = 0.225 : Table(1, 6) = 0.685 : Table(2, 6) = 0.678 : Table(3, 6) = 0.67 : Table(4, 6) = 0.663 : Table(5, 6) = 0.655
                    Table(0, 7) = 0.3 : Table(1, 7) = 0.615 : Table(2, 7) = 0.608 : Table(3, 7) = 0.6 : Table(4, 7) = 0.592 : Table(5, 7) = 0.585
                    Table(0, 8) = 0.375 : Table(1, 8) = 0.58 : Table(2, 8) = 0.573 : Table(3, 8) = 0.565 : Table(4, 8) = 0.558 : Table(5, 8) = 0.55
                    Table(0, 9) = 0.45 : Table(1, 9) = 0.57 : Table(2, 9) = 0.565 : Table(3, 9) = 0.56 : Table(4, 9) = 0.555 : Table(5, 9) = 0.55
                    EN1264_2_Table_A_8c = Table
                End If
                Return EN1264_2_Table_A_8c
            End Get
        End Property

        ''' <summary>
        ''' Same 6×10 layout. From key 0.15 onward each row repeats one value across all five
        ''' first-index columns.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_8D() As Double(,)
            Get
                If EN1264_2_Table_A_8d Is Nothing Then
                    Dim Table As Double(,) = New Double(5, 9) {}
                    Table(0, 0) = 0 : Table(1, 0) = 0.022 : Table(2, 0) = 0.02 : Table(3, 0) = 0.018 : Table(4, 0) = 0.016 : Table(5, 0) = 0.014
                    Table(0, 1) = 0.05 : Table(1, 1) = 0.99 : Table(2, 1) = 0.98 : Table(3, 1) = 0.97 : Table(4, 1) = 0.96 : Table(5, 1) = 0.95
                    Table(0, 2) = 0.075 : Table(1, 2) = 0.94 : Table(2, 2) = 0.935 : Table(3, 2) = 0.93 : Table(4, 2) = 0.925 : Table(5, 2) = 0.92
                    Table(0, 3) = 0.1 : Table(1, 3) = 0.92 : Table(2, 3) = 0.915 : Table(3, 3) = 0.91 : Table(4, 3) = 0.905 : Table(5, 3) = 0.9
                    Table(0, 4) = 0.15 : Table(1, 4) = 0.855 : Table(2, 4) = 0.855 : Table(3, 4) = 0.855 : Table(4, 4) = 0.855 : Table(5, 4) = 0.855
                    Table(0, 5) = 0.2 : Table(1, 5) = 0.8 : Table(2, 5) = 0.8 : Table(3, 5) = 0.8 : Table(4, 5) = 0.8 : Table(5, 5) = 0.8
                    Table(0, 6) = 0.225 : Table(1, 6) = 0.79 : Table(2, 6) = 0.79 : Table(3, 6) = 0.79 : Table(4, 6) = 0.79 : Table(5, 6) = 0.79
                    Table(0, 7) = 0.3 : Table(1, 7) = 0.72 : Table(2, 7) = 0.72 : Table(3, 7) = 0.72 : Table(4, 7) = 0.72 : Table(5, 7) = 0.72
                    Table(0, 8) = 0.375 : Table(1, 8) = 0.69 : Table(2, 8) = 0.69 : Table(3, 8) = 0.69 : Table(4, 8) = 0.69 : Table(5, 8) = 0.69
                    Table(0, 9) = 0.45 : Table(1, 9) = 0.68 : Table(2, 9) = 0.68 : Table(3, 9) = 0.68 : Table(4, 9) = 0.68 : Table(5, 9) = 0.68
                    EN1264_2_Table_A_8d = Table
                End If
                Return EN1264_2_Table_A_8d
            End Get
        End Property

        ''' <summary>
        ''' Same 6×10 layout. From key 0.1 onward each row repeats one value across all five
        ''' first-index columns.
        ''' </summary>
        Public Shared ReadOnly Property Get_EN1264_2_Table_A_8e() As Double(,)
            Get
                If EN1264_2_Table_A_8e Is Nothing Then
                    Dim Table As Double(,) = New Double(5, 9) {}
                    Table(0, 0) = 0 : Table(1, 0) = 0.022 : Table(2, 0) = 0.02 : Table(3, 0) = 0.018 : Table(4, 0) = 0.016 : Table(5, 0) = 0.014
                    Table(0, 1) = 0.05 : Table(1, 1) = 0.995 : Table(2, 1) = 0.99 : Table(3, 1) = 0.985 : Table(4, 1) = 0.978 : Table(5, 1) = 0.97
                    Table(0, 2) = 0.075 : Table(1, 2) = 0.96 : Table(2, 2) = 0.962 : Table(3, 2) = 0.963 : Table(4, 2) = 0.964 : Table(5, 2) = 0.965
                    Table(0, 3) = 0.1 : Table(1, 3) = 0.94 : Table(2, 3) = 0.94 : Table(3, 3) = 0.94 : Table(4, 3) = 0.94 : Table(5, 3) = 0.94
                    Table(0, 4) = 0.15 : Table(1, 4) = 0.895 : Table(2, 4) = 0.895 : Table(3, 4) = 0.895 : Table(4, 4) = 0.895 : Table(5, 4) = 0.895
                    Table(0, 5) = 0.2 : Table(1, 5) = 0.86 : Table(2, 5) = 0.86 : Table(3, 5) = 0.86 : Table(4, 5) = 0.86 : Table(5, 5) = 0.86
                    Table(0, 6) = 0.225 : Table(1, 6) = 0.84 : Table(2, 6) = 0.84 : Table(3, 6) = 0.84 : Table(4, 6) = 0.84 : Table(5, 6) = 0.84
                    Table(0, 7) = 0.3 : Table(1, 7) = 0.78 : Table(2, 7) = 0.78 : Table(3, 7) = 0.78 : Table(4, 7) = 0.78 : Table(5, 7) = 0.78
                    Table(0, 8) = 0.375 : Table(1, 8) = 0.76 : Table(2, 8) = 0.76 : Table(3, 8) = 0.76 : Table(4, 8) = 0.76 : Table(5, 8) = 0.76
                    Table(0, 9) = 0.45 : Table(1, 9) = 0.75 : Table(2, 9) = 0.75 : Table(3, 9) = 0.75 : Table(4, 9) = 0.75 : Table(5, 9) = 0.75
                    EN1264_2_Table_A_8e = Table
                End If
                Return EN1264_2_Table_A_8e
            End Get
        End Property


        ''' <summary>
        ''' Draws one straight line from the origin per standard screed depth, each with slope kH at
        ''' that depth. It adds a horizontal line at qA and marks the current operating point (ΔθH,
        ''' qH). To do this it temporarily assigns each standard depth to VA and restores the
        ''' caller's VA after the loop. Any derived property read during the loop reflects the
        ''' loop's depth, not the stored one.
        ''' </summary>
        Public Function GetChart() As Drawings.Charts.Chart
            ' These counts are passed as the numbers of axis indicators, not as decimal places.
            Dim Decimals_X_Axis = 8
            Dim Decimals_Y_Axis = 7
            ' The title uses Name in the current language and Rb with three decimals.
            Dim ChartTitle = String.Format("{0}, Rλ,Β = {1:N3} (m²·K)/W", Name, Rb)
            Dim Q__YAxisLabel As String = String.Format("{0} (q) [W/m²]", SimpleLocalization.L("Thermal flow", "Θερμική ροή"))
            Dim Thita_I__XAxisLabel As String = String.Format("{0} (ΔθH) [°C]", SimpleLocalization.L("Log temperature difference]", "Λογαριθμική διαφορική θερμοκρασία"))
            ' The axes are fixed at 0 to 40 °C and 0 to 140 W/m². The loop below ends each line
            ' where it leaves that box.
            Dim mChart As New LineChart(ChartTitle, AxesWidth:=150, AxesHeight:=120, sXAxisLabel:=Thita_I__XAxisLabel, nXMin:=0, nXMax:=40, nNrOfXAxisIndicators:=Decimals_X_Axis, sXAxisValuesNumberFormat:="N0", lShowXAxisLines:=True, sYAxisLabel:=Q__YAxisLabel, nYMin:=0, nYMax:=140, nNrOfYAxisIndicators:=Decimals_Y_Axis, sYAxisValuesNumberFormat:="N0", lShowYAxisLines:=True)
            '*************************************************
            Dim _currentVA = VA
            ' qH depends on VA through kH, so it is captured before the loop changes VA. The green
            ' mark then shows the system at its own depth.
            Dim _currentQh = qH
            ' This list has 0.225 and 0.375 but no 0.25. HeatFlowDensities uses a different list,
            ' with 0.25 and without 0.225 or 0.375.
            Dim _vaMetersDefaultList() As Double = {0.05, 0.075, 0.1, 0.15, 0.2, 0.225, 0.3, 0.375} 'entries in meter 
            Dim pl As New VelmeMex.Geometry.Polyline(bIsClosed:=False)
            ' The same Polyline object is cleared and refilled with two vertices for each depth.
            For Each vaDefault In _vaMetersDefaultList.ToList
                pl.Vertexes.Clear()
                pl.Vertexes.Add(New Vertex(0, 0))
                ' The assignment goes through the VA setter, which also raises _needsCalculation.
                ' kH is read right after at this depth.
                VA = vaDefault
                ' This is the x value at which q = kH·x reaches the 140 W/m² top of the plot. For
                ' kH = 4 it is 35, so the line ends at (35, 140). For kH = 3 it is 46.7, beyond
                ' the 40 °C edge, so the line ends at (40, 120) instead.
                Dim xCrossesAtMaxY As Double = 140 / kH
                ' A kH of 0 makes the division give positive infinity, which is not below 40. Such
                ' a line is drawn flat along the axis to (40, 0).
                If xCrossesAtMaxY < 40 Then
                    pl.Vertexes.Add(New Vertex(xCrossesAtMaxY, 140))
                Else
                    pl.Vertexes.Add(New Vertex(40, kH * 40))
                End If
                '*********************************************
                Dim lineColor = If(Abs(vaDefault - _currentVA) < 0.01, System.Drawing.Color.Green, System.Drawing.Color.Black)
                Dim lineThickness = If(Abs(vaDefault - _currentVA) < 0.01, 0.3, 0.1)
                ' The label gives the depth in centimetres with one decimal, so 0.075 becomes
                ' "p=7.5 cm".
                mChart.AddPolyline(pl, String.Format("p={0:N1} cm", vaDefault * 100), lineColor, Drawings.Constants.LineTypes.DASHDOT2, lineThickness)
            Next
            ' Puts back the caller's depth. Any later read of kH, qH or other VA-dependent values
            ' sees the stored input again.
            VA = _currentVA
            pl.Vertexes.Clear()
            ' qA (default 100 W/m²) is drawn as a red horizontal line across the whole 0 to 40 °C
            ' range, labelled at its left end.
            pl.Vertexes.Add(New Vertex(0, qA))
            pl.Vertexes.Add(New Vertex(40, qA))
            mChart.AddPolyline(pl, "", System.Drawing.Color.Red, Drawings.Constants.LineTypes.DASHDOT2, 0.3)
            mChart.Elements.Add(New Text(mChart, New Vertex(0, qA), String.Format("qA={0:N1} W/m²", qA), 2, System.Drawing.Color.Red, VdConstHorJust.VdTextHorLeft, CType(8, VdConstVerJust)))
            '***************************************************************************************
            Dim PointNewT = New Geometry.Point(D_THITA_H, _currentQh)
            Dim PointVertical = New Geometry.Point(0, _currentQh)
            Dim PointHorizontal = New Geometry.Point(D_THITA_H, 0)
            mChart.AddMark(PointNewT, 1, Color.Green, Drawings.Constants.LineTypes.DASHDOT2, 0, Drawings.Charts.Element.FillPatterns.Solid, Color.Green)
            ' Adds an axis-projection marker for the same point next to the plain mark above.
            Dim PointWithAxisProjectionBolder = New Drawings.Charts.PointWithAxisProjection(mChart, PointNewT, 1, False, "xxx", Color.Green, Drawings.Charts.PointWithAxisProjection.PointShapes.Ex, Drawings.Constants.LineTypes.SOLID, 0, Drawings.Charts.Element.FillPatterns.Solid)
            mChart.Elements.Add(PointWithAxisProjectionBolder)
            ' Labels the projections: the qH value at the left axis and the ΔθH value at the
            ' bottom axis, both green with one decimal.
            mChart.Elements.Add(New Drawings.Charts.Text(mChart, PointVertical, String.Format("qH={0:N1} W/m²", _currentQh), 2, System.Drawing.Color.Green, VdConstHorJust.VdTextHorLeft, CType(8, VdConstVerJust)))
            mChart.Elements.Add(New Drawings.Charts.Text(mChart, PointHorizontal, String.Format("{0:N1} °C", D_THITA_H), 2, System.Drawing.Color.Green, VdConstHorJust.VdTextHorLeft, CType(8, VdConstVerJust)))

            Return mChart
        End Function
        ''' <summary>
        ''' Stored as an integer, default 1 (OccupiedArea). qG and THITA_Fm turn it into a floor
        ''' temperature limit: 29 for PeripheralArea, 33 for BathroomAndSimilar, and 35 for
        ''' OccupiedArea or any other stored value.
        ''' </summary>
        Public Property HeatedAreaUse As HeatedAreaUses
            Get
                Return CType(_HeatedAreaUse.Value, HeatedAreaUses)
            End Get
            Set(value As HeatedAreaUses)
                _HeatedAreaUse.Value = CInt(value)
            End Set
        End Property
        Private _HeatedAreaUse As New TInteger(1)
        Public Enum HeatedAreaUses
            PeripheralArea = 0
            OccupiedArea = 1
            BathroomAndSimilar = 2
        End Enum
#Region "Thermal flow of the system"

        ''' <summary>
        ''' The °C views of the water and room temperatures are what D_THITA_H and D_THITA_C compare
        ''' and take logarithms of. This keeps those formulas in one unit whatever the display unit
        ''' is.
        ''' </summary>
        Public ReadOnly Property Thita_V_degC As Double
            Get
                Return UnitConverter.Convert(THITA_V, _THITA_V.ViewUnit, Unit.DegreeCelsius)
            End Get
        End Property
        ''' <summary>
        ''' Feed water temperature, default 45. Its setter raises _needsCalculation because ΔθH and
        ''' so qH depend on it.
        ''' </summary>
        Private _THITA_V As New TDoubleU(45, Unit.DegreeCelsius, "θv", "N1", Increment:=0.5) 'Water temperature at feed line
        Public Property THITA_V As Double
            Get
                Return _THITA_V.Value
            End Get
            Set(value As Double)
                _THITA_V.Value = value
                _needsCalculation = True
            End Set
        End Property
        Public ReadOnly Property Thita_R_degC As Double
            Get
                Return UnitConverter.Convert(THITA_R, _THITA_R.ViewUnit, Unit.DegreeCelsius)
            End Get
        End Property
        ''' <summary>
        ''' Return water temperature, default 40. With θV 45 and θi 20 the default ΔθH is about
        ''' 22.41.
        ''' </summary>
        Private _THITA_R As New TDoubleU(40, Unit.DegreeCelsius, "θR", "N1", Increment:=0.5) 'Water temparature at return line
        Public Property THITA_R As Double
            Get
                Return _THITA_R.Value
            End Get
            Set(value As Double)
                _THITA_R.Value = value
                _needsCalculation = True
            End Set
        End Property
        Public ReadOnly Property Thita_C_out_degC As Double
            Get
                Return UnitConverter.Convert(THITA_C_out, _THITA_C_out.ViewUnit, Unit.DegreeCelsius)
            End Get
        End Property
        ''' <summary>
        ''' Outlet cooling water temperature, default 23. Only D_THITA_C reads it, and its setter
        ''' does not raise _needsCalculation.
        ''' </summary>
        Private _THITA_C_out As New TDoubleU(23, Unit.DegreeCelsius, "θC,out", "N1", Increment:=0.5) 'Cold water temperature at return line
        Public Property THITA_C_out As Double
            Get
                Return _THITA_C_out.Value
            End Get
            Set(value As Double)
                _THITA_C_out.Value = value
            End Set
        End Property

        Public ReadOnly Property Thita_C_in_degC As Double
            Get
                Return UnitConverter.Convert(THITA_C_in, _THITA_C_in.ViewUnit, Unit.DegreeCelsius)
            End Get
        End Property
        ''' <summary>
        ''' Inlet cooling water temperature, default 18, read only by D_THITA_C.
        ''' </summary>
        Private _THITA_C_in As New TDoubleU(18, Unit.DegreeCelsius, "θC,in", "N1", Increment:=0.5) 'Cold water temperature at feed line
        Public Property THITA_C_in As Double
            Get
                Return _THITA_C_in.Value
            End Get
            Set(value As Double)
                _THITA_C_in.Value = value
            End Set
        End Property
        Private _THITA_mSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "θm", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        Private _THITA_mUnit As Integer = Unit.DegreeCelsius
        ''' <summary>
        ''' Plain arithmetic mean of feed and return, for example (45 + 40) / 2 = 42.5. qH uses the
        ''' logarithmic difference D_THITA_H instead.
        ''' </summary>
        Public ReadOnly Property THITA_m As Double 'Water temparature average
            Get
                Return (THITA_V + THITA_R) / 2
            End Get
        End Property
        Public ReadOnly Property Thita_I_degC As Double
            Get
                Return UnitConverter.Convert(THITA_I, _THITA_I.ViewUnit, Unit.DegreeCelsius)
            End Get
        End Property
        ''' <summary>
        ''' Room temperature for heating, default 20. HeatFlowDensities overwrites it with each Ti
        ''' it evaluates. THITA_Fm starts its search one degree above it.
        ''' </summary>
        Private _THITA_I As New TDoubleU(20, Unit.DegreeCelsius, "θi", "N1", Increment:=0.5) 'Ambient temperature
        Public Property THITA_I As Double
            Get
                Return _THITA_I.Value
            End Get
            Set(value As Double)
                _THITA_I.Value = value
                _needsCalculation = True
            End Set
        End Property
        Public ReadOnly Property Thita_C_i_degC As Double
            Get
                Return UnitConverter.Convert(THITA_C_i, _THITA_C_i.ViewUnit, Unit.DegreeCelsius)
            End Get
        End Property
        ''' <summary>
        ''' Room temperature for cooling, default 26. D_THITA_C compares both cooling water
        ''' temperatures against it.
        ''' </summary>
        Private _THITA_C_i As New TDoubleU(26, Unit.DegreeCelsius, "θC,i", "N1", Increment:=0.5) 'Ambient temperature
        Public Property THITA_C_i As Double
            Get
                Return _THITA_C_i.Value
            End Get
            Set(value As Double)
                _THITA_C_i.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Holds the guid text of the last non-Nothing tube model assigned. It is kept alongside
        ''' the object reference itself.
        ''' </summary>
        Public ReadOnly Property TubeModelGuid As String
            Get
                Return _TubeModelGuid.Value
            End Get
        End Property
        ''' <summary>
        ''' Returns Nothing when no tube model is set, instead of failing on the member access.
        ''' </summary>
        Public ReadOnly Property TubeTable As PipeTable
            Get
                Return If(TubeModel Is Nothing, Nothing, TubeModel.PipeTable)
            End Get
        End Property
        ''' <summary>
        ''' Assigning a model raises _needsCalculation because m_D, and through it kH, read the
        ''' model's D1.
        ''' </summary>
        Public Property TubeModel As PipeModel
            Get
                Return DirectCast(_TubeModel.Obj, PipeModel)
            End Get
            Set(value As PipeModel)
                _TubeModel.Obj = value
                _needsCalculation = True
                ' Assigning Nothing clears the reference but leaves the previous guid text in
                ' _TubeModelGuid.
                If value IsNot Nothing Then
                    _TubeModelGuid.Value = value.guid.ToString
                End If
            End Set
        End Property
        ''' <summary>
        ''' Reports exactly one product reference, built from this object and the tube model's
        ''' ObjectReference; no owner is passed, only Nothing. It is reported even when no tube
        ''' model is set.
        ''' </summary>
        Public Function GetProductReferences() As System.Collections.Generic.IList(Of VelmeMex.Products.IProductReference) Implements VelmeMex.Products.IHasProductReferences.GetProductReferences
            Dim references = New List(Of VelmeMex.Products.IProductReference)
            references.Add(New VelmeMex.Products.ProductReference(Me, Nothing, _TubeModel))
            Return references
        End Function
        Private _TubeModelGuid As New TString("", True)
        Private _TubeModel As New ObjectReference
        Public ReadOnly Property TubeShortName() As String
            Get
                Return If(TubeModel Is Nothing, "", TubeModel.ShortName)
            End Get
        End Property
        ''' <summary>
        ''' Returns "!!!" when no model is set. Otherwise it joins the manufacturer, pipe table name
        ''' and model name with " , ". This path also needs the model's PipeTable to be set.
        ''' </summary>
        Public ReadOnly Property TubeLongName() As String
            Get
                If TubeModel Is Nothing Then Return "!!!"
                Return TubeModel.PipeTable.ManufacturerName & " , " & TubeModel.PipeTable.Name & " , " & TubeModel.Name
            End Get
        End Property
        ''' <summary>
        ''' Tube and mortar conductivities both default to 0 with step 1. No calculation in this
        ''' class reads them.
        ''' </summary>
        Private _lamda_R As New TDoubleU(Value:=0, unit:=Unit.WPerK_And_Meter, Format:="N3", Increment:=1)
        Public Property Lamda_R As Double 'Thermal Convictivity of the tubes in (W/mK)
            Get
                Return _lamda_R.Value
            End Get
            Set(ByVal value As Double)
                _lamda_R.Value = value
            End Set
        End Property
        Private _lamda_M As New TDoubleU(Value:=0, unit:=Unit.WPerK_And_Meter, Format:="N3", Increment:=1)
        Public Property Lamda_M As Double 'Thermal Convictivity of the mortar in (W/mK)
            Get
                Return _lamda_M.Value
            End Get
            Set(ByVal value As Double)
                _lamda_M.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Heat Flow densities for A1 for each Ti
        ''' </summary>
        Public Class HeatFlowDensities
            Implements DataTypes.ISerializable
            ''' <summary>
            ''' Each results object gets its own Guid, independent of the FloorHeatingSystem it was
            ''' computed from.
            ''' </summary>
            Protected _guid As Guid = Guid.NewGuid
            Public Property guid As Guid Implements DataTypes.ISerializable.guid
                Get
                    Return _guid
                End Get
                Set(value As Guid)
                    _guid = value
                End Set
            End Property
            ''' <summary>
            ''' Both fields are typed Object and are cast back through the FloorSystem and Units
            ''' properties. A wrong type there fails with InvalidCastException at the cast.
            ''' </summary>
            Private _Units As Object
            Private _FloorSystem As Object
            ''' <summary>
            ''' One q/θFm pair per depth listed in CalculateOutputs, all starting at 0 until that
            ''' method runs.
            ''' </summary>
            Private _Ti As New TDoubleU(0, Unit.DegreeCelsius, "θi", "N1", Increment:=1)
            Private _VA50_q As New TDoubleU(0, Unit.WPerSquareMeterAndK, "q", "N1", Increment:=1)
            Private _VA50_TFm As New TDoubleU(0, Unit.DegreeCelsius, "θFm", "N1", Increment:=1)
            Private _VA75_q As New TDoubleU(0, Unit.WPerSquareMeterAndK, "q", "N1", Increment:=1)
            Private _VA75_TFm As New TDoubleU(0, Unit.DegreeCelsius, "θFm", "N1", Increment:=1)
            Private _VA100_q As New TDoubleU(0, Unit.WPerSquareMeterAndK, "q", "N1", Increment:=1)
            Private _VA100_TFm As New TDoubleU(0, Unit.DegreeCelsius, "θFm", "N1", Increment:=1)
            Private _VA150_q As New TDoubleU(0, Unit.WPerSquareMeterAndK, "q", "N1", Increment:=1)
            Private _VA150_TFm As New TDoubleU(0, Unit.DegreeCelsius, "θFm", "N1", Increment:=1)
            Private _VA200_q As New TDoubleU(0, Unit.WPerSquareMeterAndK, "q", "N1", Increment:=1)
            Private _VA200_TFm As New TDoubleU(0, Unit.DegreeCelsius, "θFm", "N1", Increment:=1)
            Private _VA250_q As New TDoubleU(0, Unit.WPerSquareMeterAndK, "q", "N1", Increment:=1)
            Private _VA250_TFm As New TDoubleU(0, Unit.DegreeCelsius, "θFm", "N1", Increment:=1)
            Private _VA300_q As New TDoubleU(0, Unit.WPerSquareMeterAndK, "q", "N1", Increment:=1)
            Private _VA300_TFm As New TDoubleU(0, Unit.DegreeCelsius, "θFm", "N1", Increment:=1)
            ''' <summary>
            ''' Leaves FloorSystem and Units as Nothing and every value at 0. Setting Ti on such an
            ''' instance would call CalculateOutputs with no system to work on.
            ''' </summary>
            Public Sub New()
                MyBase.New()
            End Sub
            ''' <summary>
            ''' The order matters. The units are stored and applied to this object's wrappers first,
            ''' then the system and Ti are stored, and only then are the values computed.
            ''' </summary>
            Public Sub New(ByVal System As FloorHeatingSystem, Ti As Integer, Units As Units)
                _Units = Units
                ' Passes this object to the supplied Units before any value is written into its
                ' wrappers.
                Me.Units.UpdateObjectViewUnits(Me)
                _FloorSystem = System
                _Ti.Value = Ti
                Me.CalculateOutputs()
            End Sub
            ''' <summary>
            ''' Assigning Ti runs CalculateOutputs again, which changes THITA_I and VA on the shared
            ''' FloorSystem as a side effect.
            ''' </summary>
            Public Property Ti As Double
                Get
                    Return _Ti.Value
                End Get
                Set(ByVal value As Double)
                    _Ti.Value = value
                    Me.CalculateOutputs()
                End Set
            End Property
            Public ReadOnly Property FloorSystem As FloorHeatingSystem
                Get
                    Return DirectCast(_FloorSystem, FloorHeatingSystem)
                End Get
            End Property
            Public ReadOnly Property Units As Units
                Get
                    Return DirectCast(_Units, Units)
                End Get
            End Property
            ''' <summary>
            ''' For each listed depth, sets the system's room temperature to Ti and its depth to
            ''' that value, then reads qH and THITA_Fm. The system is left at Ti and the last depth,
            ''' 0.3.
            ''' </summary>
            Private Sub CalculateOutputs()
                ' The Select Case below compares these same literals, so each listed depth always
                ' matches its own case. A depth added here without a matching case would be
                ' computed and then dropped.
                Dim VA_List() As Double = {0.05, 0.075, 0.1, 0.15, 0.2, 0.25, 0.3}
                For Each VA As Double In VA_List
                    ' Assigned in every pass, although it never changes inside the loop.
                    Me.FloorSystem.THITA_I = Me.Ti
                    Me.FloorSystem.VA = VA
                    Dim q = Me.FloorSystem.qH
                    Dim tFm = Me.FloorSystem.THITA_Fm
                    ' Matching on exact Double values works only because both sides are the same
                    ' literals.
                    Select Case VA
                        Case 0.05 : _VA50_q.Value = q : _VA50_TFm.Value = tFm
                        Case 0.075 : _VA75_q.Value = q : _VA75_TFm.Value = tFm
                        Case 0.1 : _VA100_q.Value = q : _VA100_TFm.Value = tFm
                        Case 0.15 : _VA150_q.Value = q : _VA150_TFm.Value = tFm
                        Case 0.2 : _VA200_q.Value = q : _VA200_TFm.Value = tFm
                        Case 0.25 : _VA250_q.Value = q : _VA250_TFm.Value = tFm
                        Case 0.3 : _VA300_q.Value = q : _VA300_TFm.Value = tFm
                    End Select
                Next
            End Sub
            Public ReadOnly Property VA50_q As Double
                Get
                    Return _VA50_q.Value
                End Get
            End Property
            Public ReadOnly Property VA50_TFm As Double
                Get
                    Return _VA50_TFm.Value
                End Get
            End Property
            Public ReadOnly Property VA75_q As Double
                Get
                    Return _VA75_q.Value
                End Get
            End Property
            Public ReadOnly Property VA75_TFm As Double
                Get
                    Return _VA75_TFm.Value
                End Get
            End Property
            Public ReadOnly Property VA100_q As Double
                Get
                    Return _VA100_q.Value
                End Get
            End Property
            Public ReadOnly Property VA100_TFm As Double
                Get
                    Return _VA100_TFm.Value
                End Get
            End Property
            Public ReadOnly Property VA150_q As Double
                Get
                    Return _VA150_q.Value
                End Get
            End Property
            Public ReadOnly Property VA150_TFm As Double
                Get
                    Return _VA150_TFm.Value
                End Get
            End Property
            Public ReadOnly Property VA200_q As Double
                Get
                    Return _VA200_q.Value
                End Get
            End Property
            Public ReadOnly Property VA200_TFm As Double
                Get
                    Return _VA200_TFm.Value
                End Get
            End Property
            Public ReadOnly Property VA250_q As Double
                Get
                    Return _VA250_q.Value
                End Get
            End Property
            Public ReadOnly Property VA250_TFm As Double
                Get
                    Return _VA250_TFm.Value
                End Get
            End Property
            Public ReadOnly Property VA300_q As Double
                Get
                    Return _VA300_q.Value
                End Get
            End Property
            Public ReadOnly Property VA300_TFm As Double
                Get
                    Return _VA300_TFm.Value
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Retrurn HeatFlowDensities from Ti of 24 to 15 degC
        ''' </summary>
        Public Function GetHeatFlowDensities(ByVal Units As Units) As List(Of HeatFlowDensities)
            ' Returns ten entries, for Ti = 24, 23, … down to 15. Each computes its values in its
            ' constructor, so later entries do not alter values already stored in earlier ones.
            Dim HeatFlowList As New List(Of HeatFlowDensities)
            ' Every entry works on this one object from CopyUtil.GetCopy, not on Me. When the list
            ' is returned, that shared object is left at THITA_I 15 and VA 0.3.
            Dim System = CopyUtil.GetCopy(Me)
            For i = 24 To 15 Step -1
                HeatFlowList.Add(New HeatFlowDensities(System, i, Units))
            Next
            Return HeatFlowList
        End Function
        ''' <summary>
        ''' K_WL always returns 1 in this class, so this currently returns Table A.8b. Table A.8a
        ''' would be returned only for a K_WL of 0.
        ''' </summary>
        Public Function GetTableA8() As Double(,)
            If K_WL = 0 Then
                Return Get_EN1264_2_Table_A_8A
            Else
                Return Get_EN1264_2_Table_A_8B
            End If
        End Function
        Private _a_T_B_SystemsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "aT", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Straight-line lookup of a coefficient keyed on x1 = Su/λE. The key is placed in one of
        ''' nine bands, and the value comes from the line through that band's two end points. With
        ''' the defaults, x1 ≈ 0.0333 falls in the 0.03–0.04 band. The line from (0.03, 1.097) to
        ''' (0.04, 1.093) then gives 1.097 − 0.4·0.00333 ≈ 1.0957.
        ''' </summary>
        Public ReadOnly Property a_T_B_Systems As Double
            Get
                Dim VALeft, VARight, LamdaLeft, LamdaRight As Double
                ' When λE is not positive, x1 stays 0.01. It lands in the first band and yields
                ' 1.103.
                Dim x1 As Double = 0.01
                If Lamda_E_W > 0 Then x1 = Su_m / Lamda_E_W
                If x1 <= 0.02 Then
                    VALeft = 0.01 : VARight = 0.02 : LamdaLeft = 1.103 : LamdaRight = 1.1
                ElseIf x1 > 0.02 And x1 <= 0.03 Then
                    VALeft = 0.02 : VARight = 0.03 : LamdaLeft = 1.1 : LamdaRight = 1.097
                ElseIf x1 > 0.03 And x1 <= 0.04 Then
                    VALeft = 0.03 : VARight = 0.04 : LamdaLeft = 1.097 : LamdaRight = 1.093
                ElseIf x1 > 0.04 And x1 <= 0.05 Then
                    VALeft = 0.04 : VARight = 0.05 : LamdaLeft = 1.093 : LamdaRight = 1.091
                ElseIf x1 > 0.05 And x1 <= 0.06 Then
                    VALeft = 0.05 : VARight = 0.06 : LamdaLeft = 1.091 : LamdaRight = 1.088
                ElseIf x1 > 0.06 And x1 <= 0.08 Then
                    VALeft = 0.06 : VARight = 0.08 : LamdaLeft = 1.088 : LamdaRight = 1.082
                ElseIf x1 > 0.08 And x1 <= 0.1 Then
                    VALeft = 0.08 : VARight = 0.1 : LamdaLeft = 1.082 : LamdaRight = 1.075
                ElseIf x1 > 0.1 And x1 <= 0.15 Then
                    VALeft = 0.1 : VARight = 0.15 : LamdaLeft = 1.075 : LamdaRight = 1.064
                ElseIf x1 > 0.15 Then
                    VALeft = 0.15 : VARight = 0.18 : LamdaLeft = 1.064 : LamdaRight = 1.059
                End If
                ' The two returned coefficients are applied as slope then intercept, so they
                ' describe the straight line through the two band end points.
                Dim coefficients = Math.Util.polynomial({New Double() {VALeft, LamdaLeft}, New Double() {VARight, LamdaRight}})
                Return (coefficients(0) * x1 + coefficients(1))
            End Get
        End Property
        Private _b_uSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "aT", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Fixed at 1; nothing in this class raises it to a power or multiplies by it.
        ''' </summary>
        Public ReadOnly Property b_u As Double
            Get
                Return 1
            End Get
        End Property
        Private _K_WLSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Kwl", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Fixed at 1. GetTableA8 tests it against 0 to choose between Tables A.8a and A.8b.
        ''' </summary>
        Public ReadOnly Property K_WL As Double
            Get
                Return 1
            End Get
        End Property
        Private _a_WLSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "aWL", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Interpolates a coefficient from a grid keyed on tube diameter and screed depth. The grid
        ''' is rebuilt on every read with the same numbers as Table A.8a.
        ''' </summary>
        Public ReadOnly Property a_WL As Double
            Get
                ' Same layout as the cached tables: first-index keys 0.022 down to 0.014,
                ' second-index keys 0.05 to 0.45, corner 0.
                Dim Table(,) As Double = New Double(5, 9) {}
                ''Table 4 a_WL coefficient
                Table(0, 0) = 0 : Table(1, 0) = 0.022 : Table(2, 0) = 0.02 : Table(3, 0) = 0.018 : Table(4, 0) = 0.016 : Table(5, 0) = 0.014
                Table(0, 1) = 0.05 : Table(1, 1) = 0.96 : Table(2, 1) = 0.93 : Table(3, 1) = 0.9 : Table(4, 1) = 0.86 : Table(5, 1) = 0.82
                Table(0, 2) = 0.075 : Table(1, 2) = 0.8 : Table(2, 2) = 0.754 : Table(3, 2) = 0.7 : Table(4, 2) = 0.644 : Table(5, 2) = 0.59
                Table(0, 3) = 0.1 : Table(1, 3) = 0.658 : Table(2, 3) = 0.617 : Table(3, 3) = 0.576 : Table(4, 3) = 0.533 : Table(5, 3) = 0.488
                Table(0, 4) = 0.15 : Table(1, 4) = 0.505 : Table(2, 4) = 0.47 : Table(3, 4) = 0.444 : Table(4, 4) = 0.415 : Table(5, 4) = 0.387
                Table(0, 5) = 0.2 : Table(1, 5) = 0.422 : Table(2, 5) = 0.4 : Table(3, 5) = 0.379 : Table(4, 5) = 0.357 : Table(5, 5) = 0.337
                Table(0, 6) = 0.225 : Table(1, 6) = 0.396 : Table(2, 6) = 0.376 : Table(3, 6) = 0.357 : Table(4, 6) = 0.34 : Table(5, 6) = 0.32
                Table(0, 7) = 0.3 : Table(1, 7) = 0.344 : Table(2, 7) = 0.33 : Table(3, 7) = 0.315 : Table(4, 7) = 0.3 : Table(5, 7) = 0.288
                Table(0, 8) = 0.375 : Table(1, 8) = 0.312 : Table(2, 8) = 0.3 : Table(3, 8) = 0.29 : Table(4, 8) = 0.278 : Table(5, 8) = 0.266
                Table(0, 9) = 0.45 : Table(1, 9) = 0.3 : Table(2, 9) = 0.29 : Table(3, 9) = 0.28 : Table(4, 9) = 0.264 : Table(5, 9) = 0.25
                ' Without a tube model, a diameter of 0.02 is used, which lies inside the
                ' 0.014–0.022 key range.
                Dim x1 = 0.02
                ' D1 is divided by 1000 to match the scale of the diameter keys, the same scaling
                ' m_D applies.
                If TubeModel IsNot Nothing Then x1 = TubeModel.D1 / 1000 'Εξωτερική διάμετρος σωλήνα
                ' Converts VA from its view unit to the base unit instead of using VA_m, whose
                ' 0.375 cap would hide the 0.45 row of this table.
                Dim x2 = Units.ConvertToBaseUnit(VA, _VA.ViewUnit)
                ' Caps the depth at 0.45, the last depth key, so a VA of 0.6 is looked up as 0.45.
                If x2 > 0.45 Then x2 = 0.45
                Return Math.Util.TableInterpolation(Table, x1, x2)
            End Get
        End Property
        Private _D_THITA_HSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ΔθΗ", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        Private _D_THITA_HUnit As Integer = Unit.DegreeCelsius
        ''' <summary>
        ''' Logarithmic mean temperature difference for heating. It is |θV − θR| divided by ln((θV −
        ''' θi) / (θR − θi)), all in °C. With 45, 40 and 20 this is 5 / ln(25/20) = 5 / 0.2231 ≈
        ''' 22.41.
        ''' </summary>
        Public ReadOnly Property D_THITA_H As Double
            Get
                Dim Result As Double = 0
                ' The logarithm is taken only when both water temperatures are above the room
                ' temperature. Otherwise ΔθH is 0, and so are qH and the chart point's x value.
                If Thita_V_degC > Thita_I_degC And Thita_R_degC > Thita_I_degC Then
                    Dim InsideLogarithm As Double = System.Math.Log(((Thita_V_degC - Thita_I_degC) / (Thita_R_degC - Thita_I_degC)))
                    ' Equal feed and return temperatures make the ratio 1 and its logarithm 0.
                    ' That case returns 0 rather than dividing by zero.
                    If InsideLogarithm <> 0 Then
                        Result = System.Math.Abs(Thita_V_degC - Thita_R_degC) / InsideLogarithm
                    End If
                End If
                Return Result
            End Get
        End Property
        Private _D_THITA_CSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ΔθC", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        Private _D_THITA_CUnit As Integer = Unit.DegreeCelsius
        ''' <summary>
        ''' Same logarithmic mean for cooling, against θC,i. With in 18, out 23 and room 26 it is 5
        ''' / ln((−8)/(−3)) = 5 / 0.981 ≈ 5.10.
        ''' </summary>
        Public ReadOnly Property D_THITA_C As Double
            Get
                Dim Result As Double = 0
                ' Both cooling water temperatures must be below θC,i. The ratio of the two
                ' negative differences is then positive, so its logarithm is defined. Any other
                ' case returns 0.
                If Thita_C_in_degC < Thita_C_i_degC And Thita_C_out_degC < Thita_C_i_degC Then
                    Dim InsideLogarithm As Double = System.Math.Log(((Thita_C_in_degC - Thita_C_i_degC) / (Thita_C_out_degC - Thita_C_i_degC)))
                    If InsideLogarithm <> 0 Then
                        Result = System.Math.Abs(Thita_C_out_degC - Thita_C_in_degC) / InsideLogarithm
                    End If
                End If
                Return Result
            End Get
        End Property
        Private _kHSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "kH", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' The product of the base factor 6.7, a_b, and three table coefficients each raised to its
        ''' own exponent. With the defaults, a_b ≈ 0.982, a_T^m_T ≈ 1.2216^−0.333 ≈ 0.935, and m_D =
        ''' 0 makes a_D^m_D = 1. That gives kH ≈ 6.16·a_u^0.5. Since every a_u table entry lies
        ''' between 1.016 and 1.069, kH is about 6.2 to 6.4.
        ''' </summary>
        Public ReadOnly Property kH As Double
            Get
                Dim O As Double = 6.7
                ' VB's ^ operator works on Doubles. A negative exponent such as the default m_T of
                ' −0.333 divides rather than multiplies, so a larger a_T lowers kH.
                Return O * a_b * a_T ^ m_T * a_u ^ m_U * a_D ^ m_D
            End Get
        End Property
        ''' <summary>
        ''' Raised by the setters of Rb, Su, λE, VA, θV, θR, θi and TubeModel, which are the inputs
        ''' qH reads.
        ''' </summary>
        Private _needsCalculation As Boolean = False
        ''' <summary>
        ''' The target heat flow density, default 100. GetChart draws it as the red horizontal line.
        ''' </summary>
        Private _qA As New TDoubleU(Value:=100, unit:=Unit.WPerSquareMeterAndK, symbol:="qH", Format:="N1", Increment:=1)
        Public Property qA As Double
            Get
                Return _qA.Value
            End Get
            Set(value As Double)
                _qA.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Kept between 0 and 100 by the wrapper's Min and Max, default 10, shown with two
        ''' decimals.
        ''' </summary>
        Private _PassThroughPipeHeatOutput As New TDoubleU(10, 101, Format:="N2", Min:=0, Max:=100, Increment:=1)
        Public Property PassThroughPipeHeatOutput As Double
            Get
                Return _PassThroughPipeHeatOutput.Value
            End Get
            Set(value As Double)
                _PassThroughPipeHeatOutput.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Boolean option, default True, shown as Yes/No.
        ''' </summary>
        Private _SetPipeHeatOutputPerformance As New TBoolean(True, Format:="YesNo")
        Public Property SetPipeHeatOutputPerformance As Boolean
            Get
                Return _SetPipeHeatOutputPerformance.Value
            End Get
            Set(value As Boolean)
                _SetPipeHeatOutputPerformance.Value = value
            End Set
        End Property
        Private _qH As New TDoubleU(Value:=0, unit:=Unit.WPerSquareMeterAndK, symbol:="qH", Format:="N1", Increment:=1) 'Heat flow Density
        ''' <summary>
        ''' Heat flow density as kH times ΔθH. With the default inputs, ΔθH ≈ 22.41 and kH between
        ''' about 6.2 and 6.4 give roughly 139 to 143 W/m². That is just around the top of the 140
        ''' W/m² chart axis.
        ''' </summary>
        Public ReadOnly Property qH As Double 'Heat flow Density
            Get
                ' ΔθH is passed through the base-unit conversion for °C, the unit stored in
                ' _D_THITA_HUnit, before it is multiplied.
                Dim vaValue = Units.ConvertToBaseUnit(D_THITA_H, _D_THITA_HUnit)
                Dim O As Double = 6.7
                Dim mqH = kH * vaValue
                If VA_m > 0.375 Then mqH *= 0.375 / (VA_m)
                Return mqH
            End Get
        End Property
        Private _qC As New TDoubleU(Value:=0, unit:=Unit.WPerSquareMeterAndK, symbol:="qC", Format:="N1", Increment:=1) 'Heat flow Density
        ''' <summary>
        ''' Fixed at 0; D_THITA_C is not turned into a cooling flux anywhere in this class.
        ''' </summary>
        Public ReadOnly Property qC As Double 'Heat flow Density
            Get
                Return 0
            End Get
        End Property
        'Components of the groung floor heating
        Public ReadOnly Property qG As Double
            Get
                ' Evaluates mDTI·Bg·(ΔθH/mDTI)^nG, where mDTI is the gap between the area's floor
                ' limit and θi, divided by 9. For an occupied area at θi 20, mDTI is 15/9 ≈ 1.667
                ' and the value is 1.667·Bg·(22.41/1.667)^nG.
                Dim vaValue = Units.ConvertToBaseUnit(D_THITA_H, _D_THITA_HUnit)
                Dim tI As Double
                ' The limit per area use: 29 for peripheral, 33 for bathroom-like, and 35 for
                ' occupied or any other stored value. THITA_Fm repeats the same table.
                Select Case Me.HeatedAreaUse
                    Case HeatedAreaUses.PeripheralArea : tI = 29
                    Case HeatedAreaUses.BathroomAndSimilar : tI = 33
                    Case Else : tI = 35
                End Select
                ' A room temperature equal to the limit makes mDTI 0. The division then follows
                ' Double rules, giving infinities or NaN instead of an exception.
                Dim mDTI = (tI - THITA_I) / 9
                Return mDTI * Bg * (vaValue / mDTI) ^ nG
            End Get
        End Property
        Private _THITA_Fm As New TDoubleU(0, Unit.DegreeCelsius, "θFm", "N1", Increment:=1)
        ''' <summary>
        ''' Finds the lowest floor surface temperature, in 0.1 steps from θi + 1 up to 40, at which
        ''' the qG-style expression, evaluated with that temperature in place of the area limit,
        ''' reaches the present qH. For θi 20 the candidates are 21, 21.1, 21.2 and so on.
        ''' </summary>
        Public ReadOnly Property THITA_Fm As Double
            Get
                Dim vaValue = Units.ConvertToBaseUnit(D_THITA_H, _D_THITA_HUnit)
                Dim mBg = Bg
                Dim mNg = nG
                Dim tI As Double
                Select Case Me.HeatedAreaUse
                    Case HeatedAreaUses.PeripheralArea : tI = 29
                    Case HeatedAreaUses.BathroomAndSimilar : tI = 33
                    Case Else : tI = 35
                End Select
                ' This first value, based on the area limit, is overwritten in the first loop
                ' pass. The area use therefore does not affect the result.
                Dim mDTI = (tI - THITA_I) / 9
                Dim Results As Double
                ' The loop variable is a Double stepped by 0.1, so the candidates carry rounding
                ' error in their last digits. If θi + 1 is above 40, the loop does not run at all.
                For i = THITA_I + 1 To 40 Step 0.1
                    ' Each candidate i replaces the area limit, giving mDTI = (i − θi)/9. That is
                    ' 0.111 at i = 21 when θi is 20.
                    mDTI = (i - THITA_I) / 9
                    Dim mqH = mDTI * mBg * (vaValue / mDTI) ^ mNg
                    ' qH is read again on every pass. Each read recomputes kH and its coefficient
                    ' tables.
                    If mqH >= qH Then
                        Results = i
                        Exit For
                    End If
                Next
                ' Returns 0 when no candidate up to 40 reaches qH, the same value as a search that
                ' never ran. This also covers λE = 0, where Bg is 0 and every candidate gives 0.
                Return Results
            End Get
        End Property
        Private _nG As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qot", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatOutput", CType(20, SchemaInfo.PropType), False, "")
        Private _nGUnit As Integer = 101
        ''' <summary>
        ''' Interpolates the exponent nG from a grid keyed on Su/λE and on the capped depth VA_m.
        ''' The grid is rebuilt on every read.
        ''' </summary>
        Public ReadOnly Property nG As Double
            Get
                ' Returning 0 for λE = 0 avoids the division in the lookup key below.
                If Lamda_E = 0 Then Return 0
                ' First-index keys run from 0.0208 to 0.0542 and second-index keys from 0.05 to
                ' 0.375. The default ratio 0.0333 and depth 0.1 both fall inside these ranges.
                Dim Table(5, 10) As Double
                Table(0, 0) = 0 : Table(1, 0) = 0.0208 : Table(2, 0) = 0.0292 : Table(3, 0) = 0.0375 : Table(4, 0) = 0.0458 : Table(5, 0) = 0.0542
                Table(0, 1) = 0.05 : Table(1, 1) = 0.005 : Table(2, 1) = 0.002 : Table(3, 1) = 0 : Table(4, 1) = 0 : Table(5, 1) = 0
                Table(0, 2) = 0.075 : Table(1, 2) = 0.021 : Table(2, 2) = 0.018 : Table(3, 2) = 0.011 : Table(4, 2) = 0.002 : Table(5, 2) = 0
                Table(0, 3) = 0.1 : Table(1, 3) = 0.043 : Table(2, 3) = 0.041 : Table(3, 3) = 0.033 : Table(4, 3) = 0.014 : Table(5, 3) = 0.005
                Table(0, 4) = 0.15 : Table(1, 4) = 0.085 : Table(2, 4) = 0.082 : Table(3, 4) = 0.076 : Table(4, 4) = 0.055 : Table(5, 4) = 0.038
                Table(0, 5) = 0.2 : Table(1, 5) = 0.13 : Table(2, 5) = 0.129 : Table(3, 5) = 0.123 : Table(4, 5) = 0.105 : Table(5, 5) = 0.083
                Table(0, 6) = 0.225 : Table(1, 6) = 0.154 : Table(2, 6) = 0.153 : Table(3, 6) = 0.146 : Table(4, 6) = 0.13 : Table(5, 6) = 0.11
                Table(0, 7) = 0.2625 : Table(1, 7) = 0.196 : Table(2, 7) = 0.196 : Table(3, 7) = 0.19 : Table(4, 7) = 0.173 : Table(5, 7) = 0.15
                Table(0, 8) = 0.3 : Table(1, 8) = 0.253 : Table(2, 8) = 0.253 : Table(3, 8) = 0.245 : Table(4, 8) = 0.225 : Table(5, 8) = 0.2
                Table(0, 9) = 0.3375 : Table(1, 9) = 0.321 : Table(2, 9) = 0.321 : Table(3, 9) = 0.31 : Table(4, 9) = 0.293 : Table(5, 9) = 0.265
                Table(0, 10) = 0.375 : Table(1, 10) = 0.421 : Table(2, 10) = 0.421 : Table(3, 10) = 0.405 : Table(4, 10) = 0.385 : Table(5, 10) = 0.354
                ' The ratio is formed from the metre and W/(m·K) views so the key is independent
                ' of display units.
                Return Math.Util.TableInterpolation(Table, Su_m / Lamda_E_W, (VA_m))
            End Get
        End Property
        Private _BgSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qot", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatOutput", CType(20, SchemaInfo.PropType), False, "")
        Private _BgUnit As Integer = 101
        ''' <summary>
        ''' Interpolates Bg from a grid keyed the same way as nG: Su/λE along the first index
        ''' (0.0208 to 0.0542), and VA_m along the second (0.05 to 0.375).
        ''' </summary>
        Public ReadOnly Property Bg As Double
            Get
                ' As in nG, λE = 0 short-circuits to 0 before the ratio is formed, which makes qG
                ' 0.
                If Lamda_E = 0 Then Return 0
                Dim Table(5, 8) As Double
                Table(0, 0) = 0 : Table(1, 0) = 0.0208 : Table(2, 0) = 0.0292 : Table(3, 0) = 0.0375 : Table(4, 0) = 0.0458 : Table(5, 0) = 0.0542
                Table(0, 1) = 0.05 : Table(1, 1) = 91.5 : Table(2, 1) = 96.8 : Table(3, 1) = 100 : Table(4, 1) = 100 : Table(5, 1) = 100
                Table(0, 2) = 0.075 : Table(1, 2) = 83.5 : Table(2, 2) = 89.9 : Table(3, 2) = 96.3 : Table(4, 2) = 99.5 : Table(5, 2) = 100
                Table(0, 3) = 0.1 : Table(1, 3) = 75.4 : Table(2, 3) = 82.9 : Table(3, 3) = 89.3 : Table(4, 3) = 95.5 : Table(5, 3) = 98.8
                Table(0, 4) = 0.15 : Table(1, 4) = 61.3 : Table(2, 4) = 69.2 : Table(3, 4) = 76.3 : Table(4, 4) = 82.8 : Table(5, 4) = 87.8
                Table(0, 5) = 0.2 : Table(1, 5) = 48.2 : Table(2, 5) = 56.2 : Table(3, 5) = 63.1 : Table(4, 5) = 69.1 : Table(5, 5) = 74.5
                Table(0, 6) = 0.225 : Table(1, 6) = 42.5 : Table(2, 6) = 49.5 : Table(3, 6) = 56.5 : Table(4, 6) = 62 : Table(5, 6) = 67.1
                Table(0, 7) = 0.3 : Table(1, 7) = 26.8 : Table(2, 7) = 31.6 : Table(3, 7) = 36.4 : Table(4, 7) = 41.5 : Table(5, 7) = 46
                Table(0, 8) = 0.375 : Table(1, 8) = 13.4 : Table(2, 8) = 15.5 : Table(3, 8) = 18.2 : Table(4, 8) = 21.1 : Table(5, 8) = 24.1
                ' Because VA_m is capped at 0.375, depths beyond it use the last row of values,
                ' 13.4 to 24.1.
                Return Math.Util.TableInterpolation(Table, Su_m / Lamda_E_W, (VA_m))
            End Get
        End Property
        Private _a_DSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "aD", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Interpolates a_D on Rb (first-index keys 0 to 0.15) and VA_m (second-index keys 0.05 to
        ''' 0.375). The grid is rebuilt on every read with the same numbers as Table A.3. All its
        ''' entries lie between 1.011 and 1.056.
        ''' </summary>
        Public ReadOnly Property a_D As Double
            Get
                'a_D = Pipe distance coefficient
                Dim Table(4, 8) As Double
                Table(0, 0) = 0 : Table(1, 0) = 0 : Table(2, 0) = 0.05 : Table(3, 0) = 0.1 : Table(4, 0) = 0.15
                Table(0, 1) = 0.05 : Table(1, 1) = 1.013 : Table(2, 1) = 1.013 : Table(3, 1) = 1.012 : Table(4, 1) = 1.011
                Table(0, 2) = 0.075 : Table(1, 2) = 1.021 : Table(2, 2) = 1.019 : Table(3, 2) = 1.016 : Table(4, 2) = 1.014
                Table(0, 3) = 0.1 : Table(1, 3) = 1.029 : Table(2, 3) = 1.025 : Table(3, 3) = 1.022 : Table(4, 3) = 1.018
                Table(0, 4) = 0.15 : Table(1, 4) = 1.04 : Table(2, 4) = 1.034 : Table(3, 4) = 1.029 : Table(4, 4) = 1.024
                Table(0, 5) = 0.2 : Table(1, 5) = 1.046 : Table(2, 5) = 1.04 : Table(3, 5) = 1.035 : Table(4, 5) = 1.03
                Table(0, 6) = 0.225 : Table(1, 6) = 1.049 : Table(2, 6) = 1.043 : Table(3, 6) = 1.038 : Table(4, 6) = 1.033
                Table(0, 7) = 0.3 : Table(1, 7) = 1.053 : Table(2, 7) = 1.049 : Table(3, 7) = 1.044 : Table(4, 7) = 1.039
                Table(0, 8) = 0.375 : Table(1, 8) = 1.056 : Table(2, 8) = 1.051 : Table(3, 8) = 1.046 : Table(4, 8) = 1.042

                ' kH raises this to m_D. For the default diameter m_D is 0, so a_D has no effect
                ' on kH there.
                Return Math.Util.TableInterpolation(Table, Rb_W, (VA_m))
            End Get
        End Property
        Private _m_DSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "mD", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Diameter exponent 250·(D − 0.02) for D from 0.01 to 0.03, with D = D1/1000 or 0.02
        ''' without a model. So D 0.016 gives −1, 0.02 gives 0 and 0.025 gives 1.25.
        ''' </summary>
        Public ReadOnly Property m_D As Double
            Get
                Dim D = 0.02
                If TubeModel IsNot Nothing Then D = TubeModel.D1 / 1000
                If D >= 0.01 And D <= 0.03 Then Return 250 * (D - 0.02)
                ' Diameters outside 0.01–0.03 get the exponent 1, not a value continued from the
                ' 250·(D − 0.02) line.
                Return 1
            End Get
        End Property
        Private _a_uSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "au", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Interpolates a_u on Rb (first-index keys 0 to 0.15) and VA_m (second-index keys 0.05 to
        ''' 0.375). The grid is rebuilt on every read with the same numbers as Table A.2.
        ''' </summary>
        Public ReadOnly Property a_u As Double
            Get
                Dim Table(4, 8) As Double
                Table(0, 0) = 0 : Table(1, 0) = 0 : Table(2, 0) = 0.05 : Table(3, 0) = 0.1 : Table(4, 0) = 0.15
                Table(0, 1) = 0.05 : Table(1, 1) = 1.069 : Table(2, 1) = 1.056 : Table(3, 1) = 1.043 : Table(4, 1) = 1.037
                Table(0, 2) = 0.075 : Table(1, 2) = 1.066 : Table(2, 2) = 1.053 : Table(3, 2) = 1.041 : Table(4, 2) = 1.035
                Table(0, 3) = 0.1 : Table(1, 3) = 1.063 : Table(2, 3) = 1.05 : Table(3, 3) = 1.039 : Table(4, 3) = 1.0335
                Table(0, 4) = 0.15 : Table(1, 4) = 1.057 : Table(2, 4) = 1.046 : Table(3, 4) = 1.035 : Table(4, 4) = 1.0305
                Table(0, 5) = 0.2 : Table(1, 5) = 1.051 : Table(2, 5) = 1.041 : Table(3, 5) = 1.0315 : Table(4, 5) = 1.0275
                Table(0, 6) = 0.225 : Table(1, 6) = 1.048 : Table(2, 6) = 1.038 : Table(3, 6) = 1.0295 : Table(4, 6) = 1.026
                Table(0, 7) = 0.3 : Table(1, 7) = 1.0395 : Table(2, 7) = 1.031 : Table(3, 7) = 1.024 : Table(4, 7) = 1.021
                Table(0, 8) = 0.375 : Table(1, 8) = 1.03 : Table(2, 8) = 1.024 : Table(3, 8) = 1.018 : Table(4, 8) = 1.016
                ' The keys are the same pair a_D uses, so a change to Rb or depth moves a_u and
                ' a_D together.
                Return Math.Util.TableInterpolation(Table, Rb_W, (VA_m))
            End Get
        End Property
        Private _m_uSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "mu", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Cover thickness exponent 100·(0.045 − Su) for Su of at least 0.015 m. The default 0.04
        ''' gives 0.5, 0.015 gives 3, and 0.045 gives 0, where a_u stops affecting kH.
        ''' </summary>
        Public ReadOnly Property m_U As Double
            Get
                ' Covers thicker than 0.045 make the exponent negative. Below 0.015 the exponent
                ' jumps to a fixed 1.
                If Su_m >= 0.015 Then Return 100 * (0.045 - Su_m)
                Return 1
            End Get
        End Property
        Private _a_TSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "aT", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Straight-line lookup of a_T on Rb in three bands with end points at 0, 0.05, 0.1 and
        ''' 0.15. For Rb 0.01, the line through (0, 1.23) and (0.05, 1.188) gives 1.23 − 0.84·0.01 =
        ''' 1.2216.
        ''' </summary>
        Public ReadOnly Property a_T As Double
            Get
                Dim VALeft, VARight, LamdaLeft, LamdaRight As Double
                ' A negative Rb also lands in this first band and is extrapolated above 1.23.
                If Rb_W <= 0.05 Then
                    VALeft = 0 : VARight = 0.05 : LamdaLeft = 1.23 : LamdaRight = 1.188
                ElseIf Rb_W > 0.05 And Rb_W <= 0.1 Then
                    VALeft = 0.05 : VARight = 0.1 : LamdaLeft = 1.188 : LamdaRight = 1.156
                ElseIf Rb_W > 0.1 Then
                    VALeft = 0.1 : VARight = 0.15 : LamdaLeft = 1.156 : LamdaRight = 1.134
                End If
                ' As in a_T_B_Systems, the two coefficients are applied as slope then intercept of
                ' the line through the band's end points.
                Dim coefficients = Math.Util.polynomial({New Double() {VALeft, LamdaLeft}, New Double() {VARight, LamdaRight}})
                Return (coefficients(0) * Rb_W + coefficients(1))
            End Get
        End Property
        Private _m_TSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "mT", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Depth exponent 1 − VA/0.075 for VA_m in 0.05–0.375. The default 0.1 gives −0.333, and
        ''' 0.375 gives −4.
        ''' </summary>
        Public ReadOnly Property m_T As Double
            Get
                ' VA_m never exceeds 0.375, so only depths below 0.05 fall through to the fixed 1.
                ' At 0.05 the formula gives 0.333.
                If VA_m >= 0.05 And VA_m <= 0.375 Then Return 1 - VA_m / 0.075
                Return 1
            End Get
        End Property
        Private _a_bSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ab", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        ''' <summary>
        ''' Ratio of a fixed reference resistance to the present one. Rsi = 1/10.8 + 0.045/1 ≈
        ''' 0.1376, and Rse = 1/10.8 + 0.045/λE + Rb. With λE 1.2 and Rb 0.01, Rse ≈ 0.1401 and a_b
        ''' ≈ 0.982. A thicker resistive cover lowers a_b and so kH.
        ''' </summary>
        Public ReadOnly Property a_b As Double
            Get
                Dim Lo As Double = 10.8
                Dim Sg As Double = 0.045
                Dim Lg As Double = 1 'J30
                Dim Rsi As Double = 1 / Lo + Sg / Lg
                ' A λE of 0 makes 0.045/λE positive infinity under Double rules. Rse is then
                ' infinite and a_b comes out 0 rather than throwing.
                Dim Rse As Double = 1 / Lo + Sg / Lamda_E_W + Rb_W
                ' The fallback of 1 is used only when Rse is not positive, which needs Rb to be
                ' negative enough to outweigh the other two terms.
                If Rse > 0 Then Return (Rsi / Rse)
                Return 1
            End Get
        End Property
#End Region
    End Class
End Namespace
