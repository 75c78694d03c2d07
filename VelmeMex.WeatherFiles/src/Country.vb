Imports VelmeMex.DataTypes
Imports VelmeMex.Imaging
Imports VelmeMex.Models

''' <summary>
''' A country of the weather-files library: its names, its flag, the region (a Category of the
''' library's Regions) it lies in, and its locations. A location added to Locations gets this
''' country as its Country and loses it when removed.
''' </summary>
Public Class Country
    Implements ISerializable

#Region " Data Members "
    ''' <summary>
    ''' Each new instance gets its own id; the tree nodes of the library are keyed by it.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid

    Private _ID As New TInteger(0)
    Private _Name As New TString("", True)
    Private _NameEnglish As New TString("", True, "NAME_ENGLISH")
    Private _IconB64 As New TString("", True, "ICON")
    Private _Region As New ObjectReference
    Private _Locations As New TList(Of Location)
#End Region

#Region " Constructors "
    ''' <summary>
    ''' An empty country; the handlers that give each added location its country are attached
    ''' here, so every other constructor chains to this one.
    ''' </summary>
    Public Sub New()
        AddHandler _Locations.AddedItem, AddressOf AddedLocationHandler
        AddHandler _Locations.RemovedItem, AddressOf RemovedLocationHandler
    End Sub

    ''' <summary>
    ''' A new country with the given name in both languages.
    ''' </summary>
    Public Sub New(ByVal name As String)
        Me.New()
        Me.Name = name
        Me.NameEnglish = name
    End Sub
#End Region

#Region " Properties "

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property

    ''' <summary>
    ''' The number of the country in the table it was imported from.
    ''' </summary>
    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(ByVal value As Integer)
            _ID.Value = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(ByVal value As String)
            _Name.Value = value
        End Set
    End Property

    Public Property NameEnglish As String
        Get
            Return _NameEnglish.Value
        End Get
        Set(ByVal value As String)
            _NameEnglish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The flag, kept in the library as Base64 text; Nothing when the country has none, and
    ''' setting Nothing removes it.
    ''' </summary>
    Public Property IconBitmap As Image
        Get
            If _IconB64.Value = "" Then Return Nothing
            Return Utils.ImageFromBase64(_IconB64.Value)
        End Get
        Set(ByVal value As Image)
            _IconB64.Value = If(value Is Nothing, "", Utils.ImageToBase64(value))
        End Set
    End Property

    ''' <summary>
    ''' The region (a Category from the library's Regions) the country belongs to.
    ''' </summary>
    Public Property Region As Category
        Get
            Return DirectCast(_Region.Obj, Category)
        End Get
        Set(ByVal value As Category)
            _Region.Obj = value
        End Set
    End Property

    Public ReadOnly Property Locations As IList(Of Location)
        Get
            Return _Locations
        End Get
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return Name
    End Function

#Region " Locations Events "

    Private Sub AddedLocationHandler(ByVal sender As IList(Of Location), ByVal item As Location)
        item.Country = Me
    End Sub
    Private Sub RemovedLocationHandler(ByVal sender As IList(Of Location), ByVal item As Location)
        If item.Country Is Me Then item.Country = Nothing
    End Sub

#End Region

End Class
