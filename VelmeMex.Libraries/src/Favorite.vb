' Links a description and a library type to another serializable object of type T. Each value is
' kept in a wrapper field (TString, TInteger, ObjectReference), and the properties read from and
' write to those wrappers.
Imports VelmeMex.DataTypes

Public Class Favorite(Of T As ISerializable)
    Implements ISerializable

    ''' <summary>
    ''' Each new instance gets a fresh Guid, and the setter can replace it.
    ''' </summary>
    Protected _guid As Guid = System.Guid.NewGuid()
    Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property

    Dim _Description As New TString
    Dim _LibType As New TInteger
    Dim _ReferenceGuid As New TString
    Dim _Reference As New ObjectReference

    Property ReferenceGuid As String
        Get
            Return _ReferenceGuid.Value
        End Get
        Set(ByVal value As String)
            _ReferenceGuid.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes only the object held by _Reference, so ReferenceGuid is kept separately and
    ''' this setter never changes it.
    ''' </summary>
    Property Reference As T
        Get
            Return _Reference.Obj
        End Get
        Set(ByVal value As T)
            _Reference.Obj = value
        End Set
    End Property

    Property Description As String
        Get
            Return _Description.ToString
        End Get
        Set(ByVal value As String)
            _Description.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as an integer in _LibType and converted to and from LibraryType on each
    ''' access.
    ''' </summary>
    Property LibType As LibraryType
        Get
            Return _LibType.Value
        End Get
        Set(ByVal value As LibraryType)
            _LibType.Value = value
        End Set
    End Property
End Class
