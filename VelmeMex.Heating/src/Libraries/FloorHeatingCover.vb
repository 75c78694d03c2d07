' Holds one floor heating cover: a display name stored in twenty-one language slots, a thermal
' resistance value Rb, and a Guid that serves as its ISerializable identity. Each language slot
' and Rb sits in a VelmeMex.DataTypes wrapper field, and the public properties only pass values to
' and from that wrapper's Value. Name picks one slot on every get and set by reading the
' application's current language, so its result changes when the language changes, even if the
' object does not. Field initializers create all wrappers before any constructor body runs, so the
' two-argument constructor can assign through Name and Rb.
Imports VelmeMex.Libraries


Namespace Libraries

' *****************************************************************************
' * Class: FloorHeatingCover
' *
' * Description: Class describing a floor heating cover
' *****************************************************************************
Public Class FloorHeatingCover
    Implements VelmeMex.DataTypes.ISerializable


    ''' <summary>
    ''' A new Guid is made for each instance when the field initializes, so two covers built by the
    ''' same constructor still get different ids. An assignment through the setter replaces the
    ''' generated value outright.
    ''' </summary>
    Private _guid As Guid = System.Guid.NewGuid()
    ''' <summary>
    ''' Unique id
    ''' </summary>
    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

#Region "Constructors"

    ''' <summary>
    ''' The parameterless constructor leaves every name slot at its wrapper's default text and
    ''' leaves Rb at 0.
    ''' </summary>
    Public Sub New()
    End Sub ' New

    Public Sub New(Name As String, Rb As Double)
        ' The assignment goes through the language router, so only the current language's slot
        ' receives the name. For example, with language "German", NameGerman gets the value while
        ' NameEnglish keeps "English description".
        Me.Name = Name
        ' The value is stored in the TDoubleU wrapper created by the field initializer. Any unit
        ' data that wrapper carries is not changed here.
        Me.Rb = Rb
    End Sub ' New

#End Region

    ''' <summary>
    ''' Name has no backing field of its own. It only routes to one of the per-language properties,
    ''' chosen by the current application language at the moment of the call.
    ''' </summary>
    Public Property Name As String
        Get
            ' The language is lowered first, so the match ignores case: "French" and "FRENCH" both
            ' select NameFrench. Application.Current and its Language must be set before Name is
            ' read or written, because the lookup runs on every access.
            Select Case VelmeMex.Applications.Application.Current.Language.ToLowerInvariant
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
                ' An unrecognized language, such as "japanese", is written to debug output and the
                ' English slot is returned. This matches the setter's Case Else, so a value
                ' written under an unlisted language can be read back under it. Debug.WriteLine is
                ' compiled only into debug builds.
                Case Else
                    System.Diagnostics.Debug.WriteLine(VelmeMex.Applications.Application.Current.Language)
                    Return NameEnglish
            End Select
        End Get
        Set(value As String)
            ' Writes only the slot of the current language. A language not listed writes
            ' NameEnglish, the same slot the getter then returns.
            Select Case VelmeMex.Applications.Application.Current.Language.ToLowerInvariant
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

#Region "Names in different languages"

    ''' <summary>
    ''' Each NameX property passes straight through to its Protected TString field. The wrapper, not
    ''' the property, holds the text, so derived classes can reach the wrapper itself.
    ''' </summary>
    Public Property NameGreek As String
        Get
            Return _NameGreek.Value
        End Get
        Set(value As String)
            _NameGreek.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Greek and English are declared together and put in "Cat_General", while every other language
    ''' wrapper uses "Cat_DeveloperOnly". The first argument is the text a slot returns until
    ''' something assigns it.
    ''' </summary>
    Protected _NameGreek As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Περιγραφή", True, Category:="Cat_General")
    Protected _NameEnglish As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("English description", True, Category:="Cat_General")

    Public Property NameCzech As String
        Get
            Return _NameCzech.Value
        End Get
        Set(value As String)
            _NameCzech.Value = value
        End Set
    End Property
    Protected _NameCzech As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Czech description", True, Category:="Cat_DeveloperOnly")

    Public Property NameDanish As String
        Get
            Return _NameDanish.Value
        End Get
        Set(value As String)
            _NameDanish.Value = value
        End Set
    End Property
    Protected _NameDanish As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Danish description", True, Category:="Cat_DeveloperOnly")

    Public Property NameDutch As String
        Get
            Return _NameDutch.Value
        End Get
        Set(value As String)
            _NameDutch.Value = value
        End Set
    End Property
    Protected _NameDutch As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Dutch description", True, Category:="Cat_DeveloperOnly")

    ''' <summary>
    ''' NameEnglish is the fallback slot for both the Name getter and the Name setter. Its backing
    ''' wrapper, _NameEnglish, is declared beside _NameGreek rather than next to this property.
    ''' </summary>
    Public Property NameEnglish As String
        Get
            Return _NameEnglish.Value
        End Get
        Set(value As String)
            _NameEnglish.Value = value
        End Set
    End Property

    Public Property NameFinnish As String
        Get
            Return _NameFinnish.Value
        End Get
        Set(value As String)
            _NameFinnish.Value = value
        End Set
    End Property
    Protected _NameFinnish As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Finnish description", True, Category:="Cat_DeveloperOnly")

    Public Property NameFrench As String
        Get
            Return _NameFrench.Value
        End Get
        Set(value As String)
            _NameFrench.Value = value
        End Set
    End Property
    Protected _NameFrench As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("French description", True, Category:="Cat_DeveloperOnly")

    Public Property NameGerman As String
        Get
            Return _NameGerman.Value
        End Get
        Set(value As String)
            _NameGerman.Value = value
        End Set
    End Property
    Protected _NameGerman As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("German description", True, Category:="Cat_DeveloperOnly")

    Public Property NameHungarian As String
        Get
            Return _NameHungarian.Value
        End Get
        Set(value As String)
            _NameHungarian.Value = value
        End Set
    End Property
    Protected _NameHungarian As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Hungarian description", True, Category:="Cat_DeveloperOnly")

    Public Property NameIcelandic As String
        Get
            Return _NameIcelandic.Value
        End Get
        Set(value As String)
            _NameIcelandic.Value = value
        End Set
    End Property
    Protected _NameIcelandic As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Icelandic description", True, Category:="Cat_DeveloperOnly")

    Public Property NameItalian As String
        Get
            Return _NameItalian.Value
        End Get
        Set(value As String)
            _NameItalian.Value = value
        End Set
    End Property
    Protected _NameItalian As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Italian description", True, Category:="Cat_DeveloperOnly")

    Public Property NameNorwegian As String
        Get
            Return _NameNorwegian.Value
        End Get
        Set(value As String)
            _NameNorwegian.Value = value
        End Set
    End Property
    Protected _NameNorwegian As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Norwegian description", True, Category:="Cat_DeveloperOnly")

    Public Property NamePolish As String
        Get
            Return _NamePolish.Value
        End Get
        Set(value As String)
            _NamePolish.Value = value
        End Set
    End Property
    Protected _NamePolish As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Polish description", True, Category:="Cat_DeveloperOnly")

    Public Property NamePortuguese As String
        Get
            Return _NamePortuguese.Value
        End Get
        Set(value As String)
            _NamePortuguese.Value = value
        End Set
    End Property
    Protected _NamePortuguese As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Portuguese description", True, Category:="Cat_DeveloperOnly")

    Public Property NameRomanian As String
        Get
            Return _NameRomanian.Value
        End Get
        Set(value As String)
            _NameRomanian.Value = value
        End Set
    End Property
    Protected _NameRomanian As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Romanian description", True, Category:="Cat_DeveloperOnly")

    Public Property NameRussian As String
        Get
            Return _NameRussian.Value
        End Get
        Set(value As String)
            _NameRussian.Value = value
        End Set
    End Property
    Protected _NameRussian As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Russian description", True, Category:="Cat_DeveloperOnly")

    Public Property NameSlovak As String
        Get
            Return _NameSlovak.Value
        End Get
        Set(value As String)
            _NameSlovak.Value = value
        End Set
    End Property
    Protected _NameSlovak As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Slovac description", True, Category:="Cat_DeveloperOnly")

    Public Property NameSlovenian As String
        Get
            Return _NameSlovenian.Value
        End Get
        Set(value As String)
            _NameSlovenian.Value = value
        End Set
    End Property
    Protected _NameSlovenian As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Slovenian description", True, Category:="Cat_DeveloperOnly")

    Public Property NameSpanish As String
        Get
            Return _NameSpanish.Value
        End Get
        Set(value As String)
            _NameSpanish.Value = value
        End Set
    End Property
    Protected _NameSpanish As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Spanish description", True, Category:="Cat_DeveloperOnly")

    Public Property NameSwedish As String
        Get
            Return _NameSwedish.Value
        End Get
        Set(value As String)
            _NameSwedish.Value = value
        End Set
    End Property
    Protected _NameSwedish As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Swedish description", True, Category:="Cat_DeveloperOnly")

    Public Property NameTurkish As String
        Get
            Return _NameTurkish.Value
        End Get
        Set(value As String)
            _NameTurkish.Value = value
        End Set
    End Property
    Protected _NameTurkish As VelmeMex.DataTypes.TString = New VelmeMex.DataTypes.TString("Turkish description", True, Category:="Cat_DeveloperOnly")

#End Region

    ''' <summary>
    ''' Only the Double value crosses this property. The unit category, symbol and format stay
    ''' inside the TDoubleU wrapper and are unchanged by get or set.
    ''' </summary>
    Public Property Rb As Double
        Get
            Return _Rb.Value
        End Get

        Set(value As Double)
            _Rb.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Rb starts at 0 and is tagged with the ThermalResistance unit category and the symbol "Rλb".
    ''' "N3" is the standard .NET numeric format string for three decimal places, so a value of 0.15
    ''' formatted with it reads 0.150.
    ''' </summary>
    Private _Rb As VelmeMex.DataTypes.TDoubleU = New VelmeMex.DataTypes.TDoubleU(0, VelmeMex.Units.Categories.ThermalResistance, "Rλb", "N3", Decimal.MinValue, Decimal.MaxValue, 1)

    ''' <summary>
    ''' This is the last field initializer, and it passes Me while the instance is still being
    ''' built. By then, every wrapper field declared above it already exists, but no constructor
    ''' body has run yet.
    ''' </summary>
    Private _NameSchema As VelmeMex.DataTypes.SchemaInfo = VelmeMex.DataTypes.SchemaInfo.GetSchemaInfo(Me, Category:="Cat_General")

End Class ' FloorHeatingCover


End Namespace
