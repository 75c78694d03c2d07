Imports VelmeMex.DataTypes

Namespace Elements
Public Class Block
    Implements ISerializable

    Public Filename As String

    ''' <summary>
    ''' A global identifier for this block
    ''' </summary>
    Public Property guid As System.Guid = System.Guid.NewGuid Implements ISerializable.guid

    Private _Name As New TString("")

    ''' <summary>
    ''' The name of this block
    ''' </summary>
    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    Private _Description As New TString("")

    ''' <summary>
    ''' A non-unique description of this block
    ''' </summary>
    Public Property Description As String
        Get
            Return _Description.Value
        End Get
        Set(value As String)
            _Description.Value = value
        End Set
    End Property

    Private _ThumbBase64 As New TString("")

    ''' <summary>
    ''' A base64-encoded JPG thumbnail made of this block
    ''' </summary>
    Public Property ThumbBase64 As String
        Get
            Return _ThumbBase64.Value
        End Get
        Set(value As String)
            _ThumbBase64.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Creates a new (empty) block
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' Creates a new block
    ''' </summary>
    Sub New(Name As String, description As String)
        ' Name and description are written straight into their backing fields.
        _Name.Value = Name
        _Description.Value = description
    End Sub

    Private _Building As Building

    Public ReadOnly Property Elements As List(Of Element)
        Get
            ' Each call returns a new list, so adding to or removing from it leaves the building
            ' unchanged. It throws if no Building has been set.
            Return _Building.Elements.ToList
        End Get
    End Property

    Public Property Building As Building
        Get
            Return _Building
        End Get
        Set(value As Building)
            _Building = value
        End Set
    End Property

End Class
End Namespace
