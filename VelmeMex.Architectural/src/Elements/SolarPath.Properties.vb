' Holds the settings of the solar path element: a center point, the lengths that size the sun
' circle, its texts and its sun markers, and the language of its labels. Each length property
' reads and writes the Value of a TDoubleU field, and the language is kept in a TString. Both
' constructors fill the label dictionary that GetText uses. Initialize runs UpdateGeometry, which
' reaches the building through Floor, so Floor must be set first.
Namespace Elements
Partial Public Class SolarPath
    Inherits Element
    Implements DataTypes.INeedsInitialization
    Implements DataTypes.IHasResources
    Private _CenterPoint As New Geometry.Point
    Private _SunsDistance As New DataTypes.TDoubleU(15, 801, "", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "", True, "Cat_Geometry", DataTypes.SchemaInfo.PropType.Length, False, "")
    Private _TextDistanceFromOuterCircle As New DataTypes.TDoubleU(1, 801, "", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "", True, "Cat_Geometry", DataTypes.SchemaInfo.PropType.Length, False, "")
    Private _CompassTextHeight As New DataTypes.TDoubleU(0.4, 801, "", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "", True, "Cat_Geometry", DataTypes.SchemaInfo.PropType.Length, False, "")
    Private _SunsRadius As New DataTypes.TDoubleU(0.5, 801, "", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "Διάμετρος του κύκλου των ήλιων", True, "Cat_Geometry", DataTypes.SchemaInfo.PropType.Length, False, "")
    Private _TextsLanguage As New DataTypes.TString("English", True, "", "Η γλώσσα στην οποία θα εμφανιστούν τα κείμενα του αντικειμένου", "", DataTypes.SchemaInfo.PropType.Normal, "")

    ''' <summary>
    ''' Leaves Floor unset, so Floor must be assigned before Initialize or UpdateGeometry runs.
    ''' </summary>
    Public Sub New()
        InitializeTextsDictionary()
    End Sub
    ''' <summary>
    ''' The language is later compared in lower case against "english"; any other value makes
    ''' GetText look labels up in the dictionary.
    ''' </summary>
    Public Sub New(point As Geometry.Point, floor As Floor, language As String)
        _CenterPoint = New Geometry.Point(point)
        Me.Floor = floor
        _TextsLanguage.Value = language
        InitializeTextsDictionary()
    End Sub

    ''' <summary>
    ''' Runs once per constructor, because Dictionary.Add throws on a repeated key. The keys are the
    ''' English labels, which GetText returns unchanged for English.
    ''' </summary>
    Private Sub InitializeTextsDictionary()
        texts.Add("June 21", "21 Ιουνίου")
        texts.Add("December 21", "21 Δεκεμβρίου")
        texts.Add("Sunset", "Δύση ηλίου")
        texts.Add("Sunrise", "Ανατολή ηλίου")
    End Sub
    Public Overrides ReadOnly Property Domain() As Element.Domains
        Get
            Return Domains.Solar
        End Get
    End Property
    ''' <summary>
    ''' Throws if Floor is Nothing; latitude, longitude, north angle and solar settings are all read
    ''' through here.
    ''' </summary>
    Private ReadOnly Property Building As Building
        Get
            Return Floor.Building
        End Get
    End Property
    Public Property CenterPoint As Geometry.Point
        Get
            Return _CenterPoint
        End Get
        Set(value As Geometry.Point)
            _CenterPoint = value
        End Set
    End Property
    Public Property SunsDistance As Double
        Get
            Return _SunsDistance.Value
        End Get
        Set(value As Double)
            _SunsDistance.Value = value
        End Set
    End Property
    Public Property TextDistanceFromOuterCircle As Double
        Get
            Return _TextDistanceFromOuterCircle.Value
        End Get
        Set(value As Double)
            _TextDistanceFromOuterCircle.Value = value
        End Set
    End Property
    Public Property CompassTextHeight As Double
        Get
            Return _CompassTextHeight.Value
        End Get
        Set(value As Double)
            _CompassTextHeight.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Used as the radius of each drawn sun circle and sun sphere.
    ''' </summary>
    Public Property SunsRadius As Double
        Get
            Return _SunsRadius.Value
        End Get
        Set(value As Double)
            _SunsRadius.Value = value
        End Set
    End Property
    Public Sub Initialize() Implements DataTypes.INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub
    Public ReadOnly Property ResourceFile As String Implements DataTypes.IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.SolarPath"
        End Get
    End Property
End Class
End Namespace
